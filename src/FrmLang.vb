' Lets the user choose the interface language, with all state kept in shared GlobalSubs members.
' On load the form labels itself from the shared translation document and fills the drop-down from
' GlobalSubs.ExcelLanguages, which is fetched from the web service only when empty and so is
' reused on later openings. On submit the chosen language's XML file replaces the shared document,
' and the ribbon relabels itself from it.
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.IO
Imports Newtonsoft.Json
Imports System.Web
Public Class FrmLang

    Private Sub FrmLang_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If any of the label nodes is absent, indexing the empty node list gives Nothing and
            ' reading InnerText throws, so the catch puts English defaults on all three labels.
            lbl_Lang.Text = If(GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText Is Nothing, "Language", GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText)          'GET LANGUAGE LABEL FROM XML 
            btn_Lang_select.Text = If(GlobalSubs.xmlDoc.SelectNodes("//Submit")(0).InnerText Is Nothing, "Submit", GlobalSubs.xmlDoc.SelectNodes("//Submit")(0).InnerText)                'GET SUBMIT LABEL FROM XML 
            Me.Text = If(GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText Is Nothing, "Language", GlobalSubs.xmlDoc.SelectNodes("//Language")(0).InnerText)          'GET FORM TITLE LABEL FROM XML 
        Catch ex As Exception
            lbl_Lang.Text = "Language Theme(موضوع اللغة)"
            btn_Lang_select.Text = "Submit"
            Me.Text = "Language"
        End Try
        '----------------------------------------------------------------[Get Language list]--------------------------------------------------------------------------- 
        If GlobalSubs.ExcelLanguages.Count = 0 Then
            Try
                Dim getLanguagesRequest As System.Net.HttpWebRequest
                getLanguagesRequest = System.Net.WebRequest.Create(GlobalSubs.GetLanguagesUrl)                                                           'PASS LANGUAGE GET URL FOR GETTING LIST OF LANGUAGES
                getLanguagesRequest.Method = "GET"
                getLanguagesRequest.ContentType = "application/x-www-form-urlencoded"
                Dim sr As StreamReader = New StreamReader(getLanguagesRequest.GetResponse().GetResponseStream())                                        'START STREAM READER FOR READING RESPONSE
                Dim result As String = String.Empty
                result = sr.ReadToEnd()
                sr.Close()                                                                                                  'CLOSING THE READER RELEASES THE RESPONSE
                Dim jsonResult As JObject                                                                                   'READ RESPONSE AS A JSON OBJECT
                jsonResult = JObject.Parse(result)
                ' The response must be a JSON object whose "Languages" value is an array; each
                ' element is converted to a String as it is added.
                For Each langs In JArray.Parse(jsonResult.SelectToken("Languages").ToString())
                    Dim lang As String = langs
                    GlobalSubs.ExcelLanguages.Add(lang)
                Next
            Catch ex As Exception
                ' Any failure in the request or parsing adds "English", after whatever entries
                ' were already added before the error.
                GlobalSubs.ExcelLanguages.Add("English")
            End Try
        End If
        '----------------------------------------------------------------[Fill Languages in Drop drop combo]-----------------------------------------------------------------
        combo_lang_select.Items.Clear()
        For Each lang In GlobalSubs.ExcelLanguages
            combo_lang_select.Items.Add(lang)
        Next
        ' The first language in the list is preselected.
        combo_lang_select.SelectedIndex = 0
    End Sub
    Private Sub btn_Lang_select_Click(sender As Object, e As EventArgs) Handles btn_Lang_select.Click
        ' Stored before loading so the error message below can name the language.
        GlobalSubs.selectedLanguage = combo_lang_select.SelectedItem
        Dim Mainurl As String = String.Empty
        Try
            Mainurl = GlobalSubs.GetXMLUrl                                                                          'GET XML URL 
            If Mainurl.EndsWith("/") = False Then                                                                   'VERIFY URL ENDS WITH '/' OR NOT IF NOT THAN CONCAT '/'
                Mainurl = Mainurl & "/"
            End If
            ' For example, a base URL ending in "lang" becomes "lang/" and, with "English"
            ' selected, loads "lang/English.xml".
            GlobalSubs.xmlDoc.Load(Mainurl & GlobalSubs.selectedLanguage & ".xml")                                  'LOAD XML 
            GlobalSubs.globalRibbonObj.ChangeRibbonLabels()                                                         'RELOAD ALL RIBBON LABEL WITH SELECTED LANGUAGE 
        Catch ex As Exception
            ' An empty document makes the next form load fall back to the default labels through
            ' its catch.
            GlobalSubs.xmlDoc = New System.Xml.XmlDocument
            MsgBox("Error occured while loading the language " & GlobalSubs.selectedLanguage, MsgBoxStyle.Critical, "SelvaLia.com")
        End Try
        ' The form is disposed whether loading succeeded or failed.
        Me.Dispose()                                                                                                'CLOSE LANGUAGE FORM.
    End Sub
End Class
