' Downloads the page at the UpdateURL app setting and copies the lines from the one holding the
' keycatcher div up to the first line containing a closing div. It wraps those lines in a small
' XML document and reads the text of the span with id version inside that div. It compares that
' text with the running assembly's version and returns it if it is higher, otherwise an empty
' string. Request and XML load errors reach the caller.
Imports System.Xml
Imports System.IO
Imports System.Net

''' <summary>
''' CheckUpdate current version
''' </summary>
Public Class clsUpdate
  Public Shared Function CheckUpdate() As String
    ' PURPOSE:    CheckUpdate current version
    Dim strURL As String = System.Configuration.ConfigurationManager.AppSettings("UpdateURL")
    Dim webRequest As HttpWebRequest
    Dim webResponse As HttpWebResponse
    Dim reader As StreamReader
    Dim strResult As String
    Dim strResultDoc As String
    Dim xmlDoc As XmlDocument
    Dim xmlList As XmlNodeList
    Dim xmlNode As XmlNode
    Dim xmlDiv As XmlElement
    Dim strVersionCurr As String
    Dim strVersionLast As String

    xmlDoc = New XmlDocument()
    webRequest = CType(HttpWebRequest.Create(strURL), HttpWebRequest)
    webResponse = CType(webRequest.GetResponse(), HttpWebResponse)
    reader = New StreamReader(webResponse.GetResponseStream())

    strResult = reader.ReadToEnd
    reader.Close()
    webResponse.Close()
    ' Turning single quotes into double quotes lets id='keycatcher' match both the Contains test
    ' below and the XPath attribute lookup.
    strResult = strResult.Replace("'", """")

    strResultDoc = "<xml>" & vbNewLine &
      "  <data>"

    ' Looking for versions data
    Dim bSelect As Boolean
    Dim bEnd As Boolean
    bSelect = False
    bEnd = False
    ' A trailing CR is trimmed from each line, so LF and CRLF pages are both handled.
    For Each strLine As String In strResult.Split(CType(vbLf, Char))
      If bEnd Then Exit For
      If strLine.EndsWith(vbCr) Then strLine = strLine.Substring(0, Len(strLine) - 1)

      If strLine.Contains("div id=""keycatcher""") Then bSelect = True

      ' Filling the root data
      If bSelect Then
        strResultDoc &= vbNewLine
        strResultDoc &= strLine
      End If

      If bSelect AndAlso strLine.Contains("</div>") Then bEnd = True
    Next

    ' The closing div is added only when no collected line holds one.
    If Not bEnd Then strResultDoc &= "</div>"
    strResultDoc &= vbNewLine
    strResultDoc &= "  </data>"
    strResultDoc &= vbNewLine
    strResultDoc &= "</xml>"

    ' Display for debug only
    Debug.Print(strResultDoc)

    ' LoadXml throws if the copied block is not well-formed XML, for example a page fragment with
    ' an unclosed tag.
    xmlDoc.LoadXml(strResultDoc)

    xmlList = xmlDoc.SelectNodes("/xml/data")

    strVersionCurr = System.Windows.Application.ResourceAssembly.GetName.Version.ToString

    CheckUpdate = String.Empty

    ' Retrieve latest version data
    For Each xmlNode In xmlList
      xmlDiv = xmlNode.SelectSingleNode("div[@id='keycatcher']")
      strVersionLast = xmlDiv.SelectSingleNode("span[@id='version']").InnerText
      ' Checking above current version
      Dim verLast As Version = Nothing
      If Version.TryParse(strVersionLast, verLast) AndAlso verLast > Version.Parse(strVersionCurr) Then CheckUpdate = strVersionLast
    Next

  End Function
End Class
