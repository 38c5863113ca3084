Imports System.Web
Module GlobalSubs

    ''' <summary>
    ''' Connection, query and SMS account settings are module-level state, so every form and module
    ''' reads the same values; each starts empty or zero until other code assigns it.
    ''' </summary>
    Public gstrServer As String = ""
    Public gintPort As Integer = 0
    Public gstrSqlQuery As String = ""
    Public gstrUserName As String = ""
    Public gstrUserPWD As String = ""
    Public gstrModesOfSubmission As String = ""
    Public gstrGetHTTPServer As String = ""
    Public gstrSMSUserName As String = ""
    Public gstrSMSPasswd As String = ""

    Public IsUserLoggedIn As Boolean = False
    Public msgarray() As String
    Public mnoArray() As String
    Public ContinueFromPreview As Boolean
    Public gintProxyType As Integer = 0
    Public gstrProxyName As String = ""
    Public gintProxyPort As Integer = 0
    Public gstrProxyUserName As String = ""
    Public gstrProxyUserPWD As String = ""

    Function Encrypt(ByVal strData As String) As String
        Dim Temp, CharCounter, longKey As Integer
        Dim strResult As String = ""
        Dim EncryptedString As String = ""
        Dim now1 As Date

        ' The key comes from the current time: sum year, month, day, hour, minute and second, then
        ' sum that total's digits; 2024+5+17+10+30+45 = 2131 gives a key of 2+1+3+1 = 7.
        now1 = Now
        Temp = now1.Year + now1.Month + now1.Day + now1.Hour + now1.Minute + now1.Second

        For CharCounter = 1 To Len(CStr(Temp))
            longKey = longKey + CInt(Mid(CStr(Temp), CharCounter, 1))
        Next

        ' Each character is raised by the key plus the count of characters after it, so with key
        ' 7, "ab" gives 97+7+1 = 105 then 98+7+0 = 105.
        For CharCounter = 1 To Len(strData)
            strResult = strResult & Chr(Asc(Mid(strData, CharCounter, 1)) + longKey + Len(Mid(strData, CharCounter)) - 1)
        Next

        ' The key character goes in before a random position from 1 to the result length, and that
        ' position is appended as the last character for Decrypt to find; empty input yields only
        ' Chr(1).
        Temp = Int((Len(strResult) * Rnd) + 1)

        For CharCounter = 1 To Len(strResult)
            If CharCounter = Temp Then
                EncryptedString = EncryptedString & Chr(longKey)
            End If
            EncryptedString = EncryptedString & Mid(strResult, CharCounter, 1)
        Next

        Encrypt = EncryptedString & Chr(Temp)

    End Function
    Sub GetProxySettings()
        Dim ex As Exception

        gintProxyType = 1

        Try

            ' The "0" prefix makes Val return 0 for a blank value; if the first read throws, the
            ' error is shown and the proxy type stays at the 1 set above.
            gintProxyType = Val("0" & GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyType", 0))
            gstrProxyName = GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyName")
            gintProxyPort = Val("0" & GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyPort", 0))
            gstrProxyUserName = GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyUserName")
            gstrProxyUserPWD = GetSetting("SelvaLiaExcel", "ProxySettings", "ProxyUserPWD")

        Catch ex
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reverses Encrypt: the last character gives the key character's position, that character is
    ''' the key, and the others are lowered by the key plus the count of characters after each.
    ''' </summary>
    Function Decrypt(ByVal strEncryptData As String) As String
        Dim strResult As String = ""
        Dim LongKey, CharCounter, Temp As Integer
        Dim EncryptData As String = ""

        Temp = Asc(Right(strEncryptData, 1))

        For CharCounter = 1 To Len(Mid(strEncryptData, 1, Len(strEncryptData) - 1))
            If CharCounter = Temp Then
                LongKey = Asc(Mid(strEncryptData, CharCounter, 1))
            Else
                EncryptData = EncryptData & Mid(strEncryptData, CharCounter, 1)
            End If
        Next

        For CharCounter = 1 To Len(EncryptData)
            strResult = strResult & Chr(Asc(Mid(EncryptData, CharCounter, 1)) - LongKey - Len(Mid(EncryptData, CharCounter)) + 1)
        Next

        Decrypt = strResult

    End Function
    Public Function URLEncode1(Text As String) As String
        Dim chr As Integer
        URLEncode1 = Text
        ' Walks backwards so a three-character escape does not shift positions still to visit;
        ' letters and digits stay, a space becomes "+", anything else becomes "%" and its hex
        ' code, so "a b&" gives "a+b%26".
        For chr = Len(URLEncode1) To 1 Step -1
            Dim n As Integer = Asc(Mid(URLEncode1, chr, 1))
            Select Case n
                Case 48 To 57, 65 To 90, 97 To 122
                Case 32
                    Mid(URLEncode1, chr, 1) = "+"
                Case Else
                    URLEncode1 = Left(URLEncode1, chr - 1) & "%" & Hex(n).PadLeft(2, "0"c) & Mid(URLEncode1, chr + 1)
            End Select
        Next chr
    End Function
    Public oApp As Microsoft.Office.Interop.Excel.Application
    ' The loaded language file, the language names offered by FrmLang and where both come from.
    Public xmlDoc As New System.Xml.XmlDocument
    Public ExcelLanguages As New List(Of String)
    Public GetLanguagesUrl As String = ""
    Public GetXMLUrl As String = ""
    Public selectedLanguage As String = ""
    Public globalRibbonUI As Microsoft.Office.Core.IRibbonUI
    Public globalRibbonObj As Ribbon1
End Module
