Public Class frmFeedBack
End Class
