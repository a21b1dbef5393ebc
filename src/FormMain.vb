' Holds the state of the main designer-generated Windows Forms window: a worker thread, an image,
' a file name in several forms, a list of window handles, arrays of forms and strings, and a set
' of check boxes, labels, a group box and a button, with a Win32 key-state import.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private theTd_SplitAudioToPice As System.Threading.Thread

    Private theRecs As Integer '从自动识别窗口返回的方框数量
    ''' <summary>
    ''' Each element is a separate frmPickWinRecShow form instance.
    ''' </summary>
    Private theFS() As frmPickWinRecShow

    Private thePrItemNewFrmHandle As Integer
    Private theBitMap As Bitmap
    Private theFilePath As String
    Private theFileName As String
    Private theFileNameNoEx As String
    Private theTotalName As String
    Private thePoint As Point
    Private theRec As Rectangle
    Private theStr As String
    Private theHandle As Integer
    ''' <summary>
    ''' An ArrayList holds elements as Object, so each item read back needs a cast.
    ''' </summary>
    Private theHandles As ArrayList
    Private _currentIndex As Integer

    ''' <summary>
    ''' These three arrays are Public, so code outside the form can read or replace them directly.
    ''' </summary>
    Public theTimes1 As String()
    Public theWords As String()
    Public theTimes2 As String()

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' In user32, GetKeyState returns a Short for a virtual-key code; a set high bit means the key
    ''' is down, and the low bit gives the toggle state.
    ''' </summary>
    Public Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short

End Class
