' Extends the main form with parameterless wrappers that each forward to one other FormMain
' routine, a delegate type for methods that take and return an Integer, and three structures
' holding per-segment time and split data, offset value-count pairs, and word timing with
' character spans. The structures are value types, so copies are independent.
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub RunShowSplit()
        ShowSplit()
    End Sub

    Private Sub RunShowConnect()
        showConnect()
    End Sub

    Private Sub RunShowRecognition()
        showRecognition()
    End Sub

    Private Sub RunShowText()
        showText()
    End Sub

    Private Sub RunShowRevising()
        showRevising()
    End Sub

    ''' <summary>
    ''' RunPiceToText and RunPiceToTextAgain both call PiceToText2, so choosing either gives the
    ''' same behaviour.
    ''' </summary>
    Private Sub RunPiceToText()
        PiceToText2()
    End Sub

    Private Sub RunPiceToTextAgain()
        PiceToText2()
    End Sub

    Private Delegate Function DelegatePiceToTextState(a As Integer) As Integer

    ''' <summary>
    ''' Being a Structure, an element read from a List or a property is a copy; change it and assign
    ''' it back, or the edit is lost.
    ''' </summary>
    Private Structure struAudioDale
        Public Index As Integer
        Public theTime As Double
        Public LeftTime As Double
        Public RightTime As Double
        Public theTimeReal As Double
        Public Height As Integer
        Public Width As Integer
        Public SplitPoint As Boolean
        Public SplitPointReal As Boolean
        Public RemoveMe As Boolean
        Public theMaxLong As Single
        Public theMinLong As Single
        Public thePiceLong As Single
        Public thePiceLongTooShort As Boolean
        Public thePiceLongReal As Single
        Public SplitAmount As Integer
        Public preSplit As Boolean
        Public realSplit As Boolean
    End Structure

    Private Structure struOffset
        Public offsetValue As Integer
        Public offsetCount As Integer
    End Structure

    Private Structure struWord
        Public word As String
        Public startTime As Single
        Public endTime As Single
        Public wordIndex As Single
        Public chrIndexStart As Integer
        Public chrIndexEnd As Integer
        Public instanded As Boolean
        Public echoIndex As Integer
        Public crossCount As Integer
    End Structure
End Class
