' Login dialog for a host, library, user and password. It fills its fields from the shared
' ThisConnection object and offers libraries from a comma-separated list. OK writes the edited
' values back to ThisConnection and gCurrentLibrary. The result goes into ValidLogin, which OK
' sets True and Cancel sets False before the form closes.
Option Explicit On 

Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList

Partial Public Class AS400Login

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Captions come from resource keys through rm. If one lookup throws, a single message box
    ''' appears and the labels after that line keep their designer text.
    ''' </summary>
    Private Sub SetLanguageText()
        Try
            Label1.Text = rm.GetString("Login_Host")
            Label2.Text = rm.GetString("Login_Database")
            Label3.Text = rm.GetString("Login_User")
            Label4.Text = rm.GetString("Login_Password")
            SimpleButton1.Text = rm.GetString("Cancel")
            btn_OK.Text = rm.GetString("Login_Login")
            Me.Text = rm.GetString("Login_WindowCaption")
        Catch ex As Exception
            MsgBox("Error setting language text in Login screen!")
        End Try
    End Sub

    Private Sub AS400Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' When ExqlINI.CBS is False the combo also accepts a typed library name; otherwise
            ' only listed entries can be chosen.
            If (ExqlINI.CBS = False) Then
                cbo_DatabaseLibName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
            Else
                cbo_DatabaseLibName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            End If

            txt_HostName.Text = ThisConnection.ServerName

            txt_UserID.Text = ThisConnection.UserName
            txt_Password.Text = ThisConnection.Password
            LoadLibBox()
            SetLanguageText()
            setFocus()
            txt_HostName.TabIndex = 0
            cbo_DatabaseLibName.TabIndex = 1
            txt_UserID.TabIndex = 2
            txt_Password.TabIndex = 3
            btn_OK.TabIndex = 4
            SimpleButton1.TabIndex = 5


        Catch ex As Exception
            MsgBox("Error Loading Login Screen!")
        End Try
    End Sub

    Private Sub LoadLibBox()

        Try
            cbo_DatabaseLibName.Enabled = True
            cbo_DatabaseLibName.Items.Clear()

            ' For example, "LIB1, LIB2" splits into "LIB1" and " LIB2". Each piece is trimmed
            ' before it is added and compared.
            Dim libs As Array = ThisConnection.AllLibaries.Split(CChar(","))
            Dim libCtr As Integer = 0
            ' If no entry matches LibaryName, index 0 stays selected. With duplicate names the
            ' last match wins.
            Dim libDefault As Integer = 0
            For libCtr = 0 To libs.GetUpperBound(0)
                cbo_DatabaseLibName.Items.Add(RTrim(LTrim(libs(libCtr))))
                If ThisConnection.LibaryName = RTrim(LTrim(libs(libCtr))) Then libDefault = libCtr
            Next
            cbo_DatabaseLibName.SelectedIndex = libDefault
        Catch ex As Exception
            MsgBox("Error Loading Library dropdown box!")
        End Try
    End Sub

    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        ' Text is read instead of the selected item, so a name typed in DropDown mode is kept.
        ThisConnection.LibaryName = cbo_DatabaseLibName.Text
        gCurrentLibrary = cbo_DatabaseLibName.Text
        ThisConnection.ServerName = txt_HostName.Text
        ThisConnection.UserName = txt_UserID.Text
        ThisConnection.Password = txt_Password.Text
        ' The flag is set before Close so it is already in place when the form closes.
        ValidLogin = True
        Me.Close()
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ValidLogin = False
        Close()
    End Sub

    Private Sub setFocus()
    End Sub
End Class
