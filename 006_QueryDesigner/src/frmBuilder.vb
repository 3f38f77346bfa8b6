' Part of a Windows form that declares a DevExpress tree list, an expression text box, a set of
' DevExpress buttons, a value list box, a splitter and string fields that hold expression and
' filter state. The constructor builds the controls first and only then records the
' calculated-field flag passed by the caller. Dispose releases the designer's component container
' before the base form cleans up the rest.
Partial Public Class frmBuilder
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set only by the constructor here, from its optional argument, so a form created with New()
    ''' starts with False.
    ''' </summary>
    Public CalculatedField As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New(Optional ByVal CalcField As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Assigned after InitializeComponent, so any handler that fires during control setup still
        ' sees the default False.
        CalculatedField = CalcField

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container can be Nothing when the designer created no components, so the check
            ' avoids a null call.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs whether disposing is True or False, so the base form always gets its cleanup call.
        MyBase.Dispose(disposing)
    End Sub


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TreeList1 As DevExpress.XtraTreeList.TreeList
    Friend WithEvents SourceType As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txt_Expression As System.Windows.Forms.TextBox
    Friend WithEvents btn_Plus As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Btn_Minus As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Div As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Btn_Mult As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_AndSym As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Equals As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_GT As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_LT As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_NotEqual As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_AND As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_OR As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_NOT As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_LIKE As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_LeftP As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_RightP As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lb_Values As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents btn_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btn_Undo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ID As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents sb_Between As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Trim As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents sb_Date As DevExpress.XtraEditors.SimpleButton
#End Region

    Public currentParamID As String
    Dim ExpText As String
    ''' <summary>
    ''' Starts as a single space rather than Nothing, so string operations on it before its first
    ''' assignment get a real string.
    ''' </summary>
    Dim LastExpText As String = " "
    Dim TN As String
    Dim FN As String

    ''' <summary>
    ''' Starts empty rather than Nothing, so it can be appended to or compared before anything sets
    ''' it.
    ''' </summary>
    Dim filter As String = ""

End Class
