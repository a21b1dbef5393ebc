' Draws a one-pixel outline from four panels and keeps an fcPickWinRecRecieve overlay matched to
' its bounds; the overlay is shown and hidden with the frame, and it receives the frame's handle
' each time the frame appears.
Imports System.Runtime.InteropServices 'dll导入所需的命名空间

Public Class frmPickWinRecShow
    Public theHandle As Integer
    Public theResFrm As New fcPickWinRecRecieve

    Private Sub frmPickWinRecShow_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        pnlLeft.Left = 0
        pnlLeft.Top = 0
        pnlLeft.Width = 1
        pnlLeft.Height = Me.Height

        pnlRight.Left = Me.Width - 1
        pnlRight.Top = 0
        pnlRight.Width = 1
        pnlRight.Height = Me.Height

        pnlTop.Left = 1
        pnlTop.Top = 0
        ' Top and bottom span Width - 2 so they fit between the side panels: at width 300, the
        ' sides sit at x 0 and 299, and the top and bottom run from x 1 to 298.
        pnlTop.Width = Me.Width - 2
        pnlTop.Height = 1

        pnlButtom.Left = 1
        pnlButtom.Top = Me.Height - 1
        pnlButtom.Width = Me.Width - 2
        pnlButtom.Height = 1

        theResFrm.Show()
        theResFrm.Location = Me.Location
        theResFrm.Width = Me.Width
        theResFrm.Height = Me.Height
        ' The overlay stays up while this frame is visible, so clicks are still reported.
        If Not Me.Visible Then theResFrm.Hide()

    End Sub

    Private Sub frmPickWinRecShow_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible Then
            theResFrm.theHandle = theHandle
            theResFrm.Show()
        Else
            theResFrm.Hide()
        End If
    End Sub
End Class
