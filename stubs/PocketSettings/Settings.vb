' Stand-in for the PocketSettings library, which can't be had: named string settings kept in
' Settings.xml in the program's folder.
Imports System.IO
Imports System.Xml

Public Class Settings

    Private dicSettings As New Dictionary(Of String, String)
    Private strFilename As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Settings.xml")

    ''' <summary>
    ''' Reads the settings saved by an earlier run, if there are any.
    ''' </summary>
    Public Sub New()
        If File.Exists(strFilename) Then
            Dim myDoc As New XmlDocument()
            myDoc.Load(strFilename)
            For Each mySetting As XmlNode In myDoc.SelectNodes("/settings/setting")
                dicSettings(mySetting.Attributes("name").Value) = mySetting.Attributes("value").Value
            Next
        End If
    End Sub

    ''' <summary>
    ''' A name that was never set gives "".
    ''' </summary>
    Public Function getSetting(ByVal Name As String) As String
        If dicSettings.ContainsKey(Name) Then Return dicSettings(Name)
        Return ""
    End Function

    Public Sub setSetting(ByVal Name As String, ByVal Value As String)
        dicSettings(Name) = Value
    End Sub

    Public Sub SaveSettings()
        Dim xtw As New XmlTextWriter(strFilename, System.Text.Encoding.UTF8)
        xtw.WriteStartDocument()
        xtw.WriteStartElement("settings")
        For Each kvSetting As KeyValuePair(Of String, String) In dicSettings
            xtw.WriteStartElement("setting")
            xtw.WriteAttributeString("name", kvSetting.Key)
            xtw.WriteAttributeString("value", kvSetting.Value)
            xtw.WriteEndElement()
        Next
        xtw.WriteEndElement()
        xtw.Close()
    End Sub

End Class
