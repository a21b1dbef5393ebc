''' <summary>
''' Tutorial window whose link labels open help, video-upload and community web pages in the default
''' browser, while a button hides the form so its owner can reuse the instance. Each handler works
''' on its own and no state is shared between them. Several addresses appear in more than one
''' handler, so changing a page address may need edits in more than one place.
''' </summary>
Public Class frmTutorial
    Private Sub llbVideoTutorial_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' Shell starts explorer with the address as its argument, and explorer passes a URL on to
        ' the default browser; Shell returns at once without waiting for it.
        Shell("explorer https://docs.example/tutorial")
    End Sub

    Private Sub llbVideoTutorial_MouseHover(sender As Object, e As EventArgs)
        ' Hover and leave switch the link colour between blue and orange-red, so change the two
        ' handlers together to keep the resting colour consistent.
        llbVideoTutorial.LinkColor = Color.Blue
    End Sub

    Private Sub llbVideoTutorial_MouseLeave(sender As Object, e As EventArgs)
        llbVideoTutorial.LinkColor = Color.OrangeRed
    End Sub

    ''' <summary>
    ''' Hide keeps this instance and its state, so the owner can call Show again; Close would
    ''' dispose a form shown modelessly.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Hide()
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Process.Start("https://videos.example/upload/video")
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Shell("explorer https://music.163.com")
    End Sub

    Private Sub LinkLabel1_MouseHover(sender As Object, e As EventArgs)

    End Sub

    Private Sub LinkLabel1_MouseLeave(sender As Object, e As EventArgs)

    End Sub

    Private Sub LinkLabel3_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Shell("explorer https://weibo.com/a/bind/weixinQrcode")
    End Sub

    Private Sub LinkLabel3_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Shell("explorer https://qqgroup.example")
    End Sub

    ''' <summary>
    ''' Opens the same address as LinkLabel2, so change both together.
    ''' </summary>
    Private Sub llbVideoTutorial_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llbVideoTutorial.LinkClicked
        Process.Start("https://videos.example/upload/video")
    End Sub

    Private Sub LinkLabel1_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The whole address, query string included, is handed to the browser as a single string.
        Process.Start("https://www.bilibili.com/page/studycenter/wap?spm_id_from=333.314.b_73747564656e746c6561726e696e672e32")
    End Sub

    Private Sub LinkLabel3_LinkClicked_2(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub frmTutorial_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Process.Start with a URL opens it in the default browser through the shell.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked_1(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Process.Start("https://videos.example/upload/video")
    End Sub

    Private Sub llbQQq_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llbQQq.LinkClicked
        ' Opens the same group address that LinkLabel3_LinkClicked_1 passes to explorer, so change
        ' both together.
        Process.Start("https://qqgroup.example")
    End Sub
End Class
