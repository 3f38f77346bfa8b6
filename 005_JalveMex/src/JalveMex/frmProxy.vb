' Edits the proxy settings held on ExqlINI. Loading the form calls ExqlINI.LoadINI and fills the
' text boxes from the stored values. OK copies the boxes back, turns Proxy on, logs the values
' when Debug is set, calls SaveINI and closes with DialogResult.OK. Cancel closes with
' DialogResult.Cancel and leaves ExqlINI unchanged, because only the OK handler assigns to it.
Namespace JalveMex
Public Class frmProxy

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Confirming always enables the proxy, even when the address box is empty; this form never
        ' sets Proxy to False.
        ExqlINI.Proxy = True
        ExqlINI.ProxyAddress = txtProxyAddress.Text
        ExqlINI.ProxyPort = txtProxyPort.Text
        ExqlINI.ProxyUsername = txtProxyUsername.Text
        ExqlINI.ProxyPassword = txtProxyPassword.Text
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog("", "ProxySettings Proxy: " & ExqlINI.Proxy, Diagnostics.TraceEventType.Information)
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog("", "ProxySettings ProxyAddress: " & ExqlINI.ProxyAddress, Diagnostics.TraceEventType.Information)
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog("", "ProxySettings ProxyPort: " & ExqlINI.ProxyPort, Diagnostics.TraceEventType.Information)
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog("", "ProxySettings ProxyUsername: " & ExqlINI.ProxyUsername, Diagnostics.TraceEventType.Information)
        ' The password is never written to the log; only "(empty)" or a fixed mask shows whether
        ' one was entered.
        If ExqlINI.Debug Then GlobalDefResults.AddToErrorLog("", "ProxySettings ProxyPassword: " & If(String.IsNullOrEmpty(ExqlINI.ProxyPassword), "(empty)", "********"), Diagnostics.TraceEventType.Information)
        ' The fields are assigned before SaveINI, so the saved settings hold the values just
        ' entered.
        ExqlINI.SaveINI()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmProxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ExqlINI.LoadINI()
        txtProxyAddress.Text = ExqlINI.ProxyAddress
        txtProxyPort.Text = ExqlINI.ProxyPort
        txtProxyUsername.Text = ExqlINI.ProxyUsername
        txtProxyPassword.Text = ExqlINI.ProxyPassword
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
