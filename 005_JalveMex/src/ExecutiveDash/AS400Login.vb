' A login dialog that edits the connection settings held by the owning EXQLAction form. On load it
' fills the library combo from the connection's comma-separated library list, copies server, user
' and password into the text boxes, and focuses the first empty field. The login button writes all
' four values back to frm.ThisConnection and sets ValidLogin True. Cancel sets ValidLogin False.
' Both buttons close the form.
Namespace JalveMex
Public Class AS400Login
	Public frm As EXQLAction

	Public Sub New(ByRef cfrm As EXQLAction)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		'set reference
		frm = cfrm

	End Sub

	Private Sub AS400Login_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' When CBS is False the combo accepts a typed library name; otherwise the user can only
		' pick one from the list.
		If frm.ExqlINI.CBS = False Then
			Me.cbo_DatabaseLibName.DropDownStyle = ComboBoxStyle.DropDown
		Else
			Me.cbo_DatabaseLibName.DropDownStyle = ComboBoxStyle.DropDownList
		End If
		Call LoadLibBox()
		Me.txt_HostName.Text = frm.ThisConnection.ServerName
		Me.txt_UserID.Text = frm.ThisConnection.UserName
		Me.txt_Password.Text = frm.ThisConnection.Password
		' The combo keeps tab index 6. The first empty field of host, user and password gets focus
		' and tab index 0, and filled fields move to 7–9. For example, with host and user filled
		' and password empty, host is 7, user is 8 and password is 0.
		cbo_DatabaseLibName.TabIndex = 6
		If Me.txt_HostName.Text.Length = 0 Then
			Me.txt_HostName.Focus()
			Me.txt_HostName.TabIndex = 0
		Else
			Me.txt_HostName.TabIndex = 7
			If Me.txt_UserID.Text.Length = 0 Then
				Me.txt_UserID.Focus()
				Me.txt_UserID.TabIndex = 0
			Else
				Me.txt_UserID.TabIndex = 8
				If Me.txt_Password.Text.Length = 0 Then
					Me.txt_Password.Focus()
					Me.txt_Password.TabIndex = 0
				Else
					Me.txt_Password.TabIndex = 9
					Me.btn_stdLogin.Focus()
					btn_stdLogin.TabIndex = 0
				End If


			End If

		End If
	End Sub
	Private Sub LoadLibBox()
		Me.cbo_DatabaseLibName.Enabled = True
		Me.cbo_DatabaseLibName.Items.Clear()
		Dim arrLibs As Array
		Dim inta As Integer
		' Each comma-separated entry is trimmed on both sides, and an empty list string still
		' gives one empty item.
		arrLibs = frm.ThisConnection.AllLibaries.Split(",")
		For inta = 0 To arrLibs.GetUpperBound(0)
			Me.cbo_DatabaseLibName.Items.Add(RTrim$(LTrim$(arrLibs(inta))))
		Next

		' Split always yields at least one item, so index 0 exists. The saved library is reselected
		' when it is in the list; otherwise the first library is shown.
		Me.cbo_DatabaseLibName.SelectedIndex = Math.Max(0, Me.cbo_DatabaseLibName.Items.IndexOf(Trim(frm.ThisConnection.LibaryName)))

	End Sub
	Private Sub btn_stdLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_stdLogin.Click

		' Text rather than SelectedItem is read, so a name typed in DropDown mode is kept.
		frm.ThisConnection.LibaryName = Me.cbo_DatabaseLibName.Text
		frm.ThisConnection.ServerName = Me.txt_HostName.Text
		frm.ThisConnection.UserName = Me.txt_UserID.Text
		frm.ThisConnection.Password = Me.txt_Password.Text
		frm.ValidLogin = True
		Me.Close()
	End Sub

	Private Sub btn_stdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_stdCancel.Click
		frm.ValidLogin = False
		Me.Close()

	End Sub
End Class
End Namespace
