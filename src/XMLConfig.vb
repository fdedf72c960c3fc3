' Keeps string settings as add elements with key and value attributes under
' configuration/appSettings in an XML file, building that skeleton in memory when the file is
' missing or unreadable. Typed setters turn values into strings: integers plainly, doubles in
' en-US form, booleans as 1 or 0, colours as six hex digits. Every setter, and DeleteSetting when
' it removes something, saves the whole document to the file named at construction. Typed getters
' read through GetSetting and return the given default when the key is missing or the text does
' not parse.
Imports System.Xml
Imports System.Drawing
Imports System.Globalization

Public Class XMLConfig
    Dim fileName As String
    Dim xmlDoc As XmlDocument
    Public Shared myCultureInfo As New System.Globalization.CultureInfo("en-US")

    Public Sub New(ByVal filename As String)
        xmlDoc = New XmlDocument()
        ' With no resolver, DTDs and external entities referenced by the file are not fetched
        ' while loading.
        xmlDoc.XmlResolver = Nothing
        Me.fileName = filename
        ' Load errors are swallowed, so a missing or malformed file starts as an empty document
        ' that the first save writes out.
        Try
            xmlDoc.Load(filename)
        Catch ex As Exception

        End Try
        Dim RootNode As XmlNode = xmlDoc.SelectSingleNode("//configuration")
        If (RootNode Is Nothing) Then
            RootNode = xmlDoc.AppendChild(xmlDoc.CreateElement("configuration"))
        End If

        Dim AppSettings As XmlNode = xmlDoc.SelectSingleNode("//configuration/appSettings")
        If (AppSettings Is Nothing) Then
            RootNode.AppendChild(xmlDoc.CreateElement("appSettings"))
        End If
    End Sub

    Public Sub SetSetting(ByVal parametername As String, ByVal value As String)
        Dim KeyWord As XmlNode = xmlDoc.SelectSingleNode("configuration/appSettings/add[@key='" & parametername & "']")
        ' A new key gets an add element with both a key and an empty value attribute, so the
        ' assignment below finds a value attribute to fill.
        If (KeyWord Is Nothing) Then
            KeyWord = xmlDoc.SelectSingleNode("//configuration/appSettings")
            KeyWord = KeyWord.AppendChild(xmlDoc.CreateElement("add"))
            Dim attr As XmlAttribute = xmlDoc.CreateAttribute("key")
            attr.Value = parametername
            KeyWord.Attributes.Append(attr)
            KeyWord.Attributes.Append(xmlDoc.CreateAttribute("value"))
        End If
        KeyWord.Attributes.GetNamedItem("value").Value = value
        ' Saves on every call, so a batch of settings rewrites the file once per setting.
        xmlDoc.Save(fileName)
    End Sub

    Public Sub SetSetting(ByVal parametername As String, ByVal value As Integer)
        SetSetting(parametername, value.ToString())
    End Sub

    Public Sub SetSetting(ByVal parametername As String, ByVal value As Double)
        ' en-US formatting writes a dot as the decimal separator whatever the device culture, e.g.
        ' 1.5 is stored as "1.5".
        SetSetting(parametername, value.ToString(myCultureInfo))
    End Sub

    Public Sub SetSetting(ByVal parametername As String, ByVal value As Boolean)
        If (value = True) Then
            SetSetting(parametername, "1")
        Else
            SetSetting(parametername, "0")
        End If
    End Sub

    Public Sub SetSetting(ByVal parametername As String, ByVal value As System.Drawing.Color)
        Dim c As Integer

        ' Packs red, green and blue into one number and drops alpha, e.g. 255, 128, 0 gives 255 *
        ' 65536 + 128 * 256 = 16744448, written as "FF8000".
        c = value.R
        c = 256 * c + value.G
        c = 256 * c + value.B
        SetSetting(parametername, c.ToString("X6"))
    End Sub

    Public Function GetSetting(ByVal parametername As String, Optional ByVal defaultValue As String = "") As String
        Dim KeyWord As XmlNode = xmlDoc.SelectSingleNode("configuration/appSettings/add[@key='" & parametername & "']")
        If KeyWord Is Nothing OrElse KeyWord.Attributes("value") Is Nothing Then
            Return defaultValue
        End If
        Return KeyWord.Attributes("value").Value
    End Function

    Public Function GetIntegerSetting(ByVal parametername As String, Optional ByVal defaultValue As Integer = 0) As Integer
        Dim value As Integer
        Try
            ' The default is passed as text, so a missing key parses back to the default, while
            ' non-numeric text lands in the Catch.
            value = System.Int32.Parse(GetSetting(parametername, CStr(defaultValue)))
        Catch ex As Exception
            value = defaultValue
        End Try
        Return value
    End Function

    Public Function GetDoubleSetting(ByVal parametername As String, Optional ByVal defaultValue As Double = 0) As Double
        Dim value As Double
        Try
            ' Commas become dots before parsing, so "1,5" reads as 1.5; this also covers a default
            ' that CStr wrote with a comma under the current culture.
            value = System.Double.Parse(GetSetting(parametername, CStr(defaultValue)).Replace(","c, "."c), myCultureInfo)
        Catch ex As Exception
            value = defaultValue
        End Try
        Return value
    End Function

    Public Function GetBooleanSetting(ByVal parametername As String, Optional ByVal defaultValue As Boolean = False) As Boolean
        Dim boolStr As String
        ' A missing key yields the default's own code, so the default stands; any stored text
        ' other than "1" reads as False.
        If (defaultValue) Then
            boolStr = GetSetting(parametername, "1")
        Else
            boolStr = GetSetting(parametername, "0")
        End If
        If (boolStr = "1") Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetColorSetting(ByVal parametername As String, ByVal defaultValue As System.Drawing.Color) As System.Drawing.Color
        Dim value As System.Drawing.Color
        Try
            ' Characters 1-2, 3-4 and 5-6 are parsed as hex red, green and blue, e.g. "FF8000"
            ' gives 255, 128, 0; a missing key gives an empty string, whose parse throws, so the
            ' default is returned.
            value = System.Drawing.Color.FromArgb(System.Int32.Parse(Mid(GetSetting(parametername, ""), 1, 2), System.Globalization.NumberStyles.HexNumber), System.Int32.Parse(Mid(GetSetting(parametername, ""), 3, 2), System.Globalization.NumberStyles.HexNumber), System.Int32.Parse(Mid(GetSetting(parametername, ""), 5, 2), System.Globalization.NumberStyles.HexNumber))
        Catch ex As Exception
            value = defaultValue
        End Try
        Return value
    End Function

    Public Sub DeleteSetting(ByVal parametername As String)
        ' Removes only the first matching add element and saves only when one was found.
        Dim KeyWord As XmlNode = xmlDoc.SelectSingleNode("configuration/appSettings/add[@key='" & parametername & "']")
        If (Not KeyWord Is Nothing) Then
            xmlDoc.SelectSingleNode("//configuration/appSettings").RemoveChild(KeyWord)
            xmlDoc.Save(fileName)
        End If
    End Sub
End Class
