' Plain value structures that let a function return several values at once: strings with flags, an
' HTML element with six string properties, a browser instance with a flag, and integer points.
Imports System.Runtime.InteropServices

Module myLib_Data_Structure

#Region "数据结构"

#Region "多返回值-结构"

    '结构-返回多个值

    ''' <summary>
    ''' 结构-一个字符串，一个布尔型
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure truStr_OK
        Dim Str As String
        Dim OK As Boolean

    End Structure

    ''' <summary>
    ''' Sequential layout keeps First before Second when the structure is marshaled.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure truDoubleStr
        Dim First As String
        Dim Second As String
    End Structure

    ''' <summary>
    ''' Seventeen positional string slots; any slot left unset stays Nothing.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure truNStr
        Dim Str1 As String
        Dim Str2 As String
        Dim Str3 As String
        Dim Str4 As String
        Dim Str5 As String
        Dim Str6 As String
        Dim Str7 As String
        Dim Str8 As String
        Dim Str9 As String
        Dim Str10 As String
        Dim Str11 As String
        Dim Str12 As String
        Dim Str13 As String
        Dim Str14 As String
        Dim Str15 As String
        Dim Str16 As String
        Dim Str17 As String
    End Structure

    ''' <summary>
    ''' Copying this structure copies the element reference, not the element itself.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure truElement_Props
        Dim Element As mshtml.IHTMLElement
        Dim Prop1 As String
        Dim Prop2 As String
        Dim Prop3 As String
        Dim Prop4 As String
        Dim Prop5 As String
        Dim Prop6 As String

    End Structure

    ''' <summary>
    ''' OK defaults to False, so a new instance reads as failed until it is set.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure InternetExplorerResult
        Dim Explorer As SHDocVw.InternetExplorer
        Dim OK As Boolean
    End Structure
#End Region

#Region "数据标识-1 结构和枚举"

    '标记三个整形变量-为椭圆等提供3个参数x,y,z
    <StructLayout(LayoutKind.Sequential)>
    Public Structure Point3D
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer

    End Structure

    Public Structure CorrectPoint
        '点-带识别率
        Dim x As Integer
        Dim y As Integer
        ''' <summary>
        ''' Integer recognition rate stored with the point.
        ''' </summary>
        Dim CRate As Integer
    End Structure
#End Region




#End Region

End Module
