''' <summary>
''' The converter beside the exe, which the split, getMaxSplitTime and GetAudioDales run, and the
''' file names of what GetAudioDales makes with it: the waveform picture it draws (written and
''' then read under the same name), the two marked copies and the CSV extension.
''' </summary>
Module ConverterFiles
    Public Const ExeFileName As String = "\broken.mp4"
    Public Const WavePictureExtension As String = ".wave.png"
    Public Const DalesPictureExtension As String = ".dales.png"
    Public Const PeaksPictureExtension As String = ".peaks.png"
    Public Const CsvExtension As String = "csv"
End Module
