' Stand-in for the Windows COM types mshtml.IHTMLElement (MSHTML) and SHDocVw.InternetExplorer
' (Internet Explorer automation). COM is not to be had under Mono: these empty types only let
' myLib_Data_Structure's structures compile; nothing in the program drives a browser through them.
Namespace mshtml
    Public Interface IHTMLElement
    End Interface
End Namespace

Namespace SHDocVw
    Public Class InternetExplorer
    End Class
End Namespace
