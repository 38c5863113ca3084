''' <summary>
''' Edits the proxy settings that GlobalSubs.GetProxySettings reads under SelvaLiaExcel\ProxySettings.
''' With the check cleared an empty name and port 0 are saved, so ClsPostInfo takes the system proxy.
''' </summary>
Public Class FrmProxySettings

    ''' <summary>
    ''' Reloads the globals first, so the boxes show the stored values rather than any left in
    ''' memory; a port of 0 or less shows as an empty box.
    ''' </summary>
    Private Sub FrmProxySettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GetProxySettings()
        chkUseProxy.Checked = (gintProxyType = 1)
        txtProxyName.Text = gstrProxyName
        txtProxyPort.Text = If(gintProxyPort > 0, CStr(gintProxyPort), "")
        txtProxyUserName.Text = gstrProxyUserName
        txtProxyUserPWD.Text = gstrProxyUserPWD
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Dim intPort As Integer

        If chkUseProxy.Checked Then
            ' A port is only required while the box is checked; input such as "abc" or "0" is
            ' refused here and nothing is written.
            If Not Integer.TryParse(Trim(txtProxyPort.Text), intPort) OrElse intPort <= 0 Then
                txtProxyPort.Focus()
                MsgBox("Proxy port should be a number greater than zero", MsgBoxStyle.Information, "SelvaLia.com")
                Exit Sub
            End If
            SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyType", "1")
            SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyName", Trim(txtProxyName.Text))
        Else
            SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyType", "0")
            SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyName", "")
        End If
        ' With the box cleared TryParse never runs, so intPort keeps its default 0; the user name
        ' and password are written in both cases.
        SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyPort", CStr(intPort))
        SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyUserName", Trim(txtProxyUserName.Text))
        SaveSetting("SelvaLiaExcel", "ProxySettings", "ProxyUserPWD", txtProxyUserPWD.Text)

        ' The next request takes the new values.
        GetProxySettings()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without writing anything, so the stored settings stay as they were.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
