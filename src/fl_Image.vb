''' <summary>
''' Screen capture and picture search for the window automation.
''' </summary>
Module fl_Image

    ''' <summary>
    ''' Copies a theWidth by theHeight block of the screen at (x, y). theHideForm hides theForm
    ''' first so it is not in the picture; theSpeed is the seconds to wait before the copy.
    ''' </summary>
    Public Function CopyScreen(ByVal theForm As Form, ByVal theHideForm As Boolean, ByVal x As Integer, ByVal y As Integer, ByVal theWidth As Integer, ByVal theHeight As Integer, Optional ByVal theSpeed As Single = 1) As Bitmap
        If theHideForm Then theForm.Hide()
        fl_Time.WaitingSeconds(theSpeed)
        Dim theBitmap As New Bitmap(theWidth, theHeight)
        Using g As Graphics = Graphics.FromImage(theBitmap)
            g.CopyFromScreen(x, y, 0, 0, theBitmap.Size)
        End Using
        If theHideForm Then theForm.Show()
        Return theBitmap
    End Function

    ''' <summary>
    ''' The first place in theBig where theSmall stands, comparing every theStepX-th column and
    ''' theStepY-th row of theSmall; a place counts when at least thePercent of those pixels are
    ''' equal. (-1, -1) when there is none.
    ''' </summary>
    Public Function FindIMG_In_IMG3(ByVal theBig As Bitmap, ByVal theSmall As Bitmap, ByVal theStepX As Integer, ByVal theStepY As Integer, ByVal thePercent As Single) As Point
        For y As Integer = 0 To theBig.Height - theSmall.Height
            For x As Integer = 0 To theBig.Width - theSmall.Width
                Dim theSame As Integer = 0
                Dim theAll As Integer = 0
                For sy As Integer = 0 To theSmall.Height - 1 Step theStepY
                    For sx As Integer = 0 To theSmall.Width - 1 Step theStepX
                        theAll += 1
                        If theBig.GetPixel(x + sx, y + sy) = theSmall.GetPixel(sx, sy) Then theSame += 1
                    Next
                Next
                If theSame * 100 >= thePercent * theAll Then Return New Point(x, y)
            Next
        Next
        Return New Point(-1, -1)
    End Function

End Module
