''' <summary>
''' File names GetAudioDales uses: the converter beside the exe, the waveform picture it draws
''' (written and then read under the same name), the two marked copies and the CSV extension.
''' </summary>
Module LRS
    Public Const Main_Form_FF_EXEFileName As String = "\broken.mp4"
    Public Const FormMain_splitPic3SavedFileNameTKT As String = ".wave.png"
    Public Const FormMain_splitPic4SavedFileNameTKT As String = ".wave.png"
    Public Const FormMain_splitPic5SavedFileNameTKT As String = ".dales.png"
    Public Const FormMain_splitPic6SavedFileNameTKT As String = ".peaks.png"
    Public Const FormMain_csvExtFileNameTKT As String = "csv"
End Module
