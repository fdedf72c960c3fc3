''' <summary>
''' Application settings kept in an XML file through XMLConfig. Values set here are kept in memory
''' until SaveXmlCurrentConfiguration writes them; a key that is missing reads "".
''' </summary>
Public Class MyAppSettings

    ''' <summary>
    ''' Each read and each save opens a new XMLConfig on the file name.
    ''' </summary>
    Private fileName As String
    ''' <summary>
    ''' Writes wait here by key until saving; the keys are case-sensitive, so "key" and "Key" are
    ''' separate entries.
    ''' </summary>
    Private pending As New Dictionary(Of String, String)

    Public Sub New(ByVal owner As Object, ByVal fileName As String)
        Me.fileName = fileName
    End Sub

    Public Property ListItems(ByVal name As String) As String
        Get
            ' A pending value wins over the file, so a value that was set reads back before it is
            ' saved.
            If pending.ContainsKey(name) Then Return pending(name)
            ' A key missing from the file reads as "".
            Return New XMLConfig(fileName).GetSetting(name, "")
        End Get
        Set(ByVal value As String)
            ' Setting the same key twice keeps only the last value.
            pending(name) = value
        End Set
    End Property

    ''' <summary>
    ''' Writes to the file named here, which may differ from the constructor's file; later reads
    ''' still use the constructor's file.
    ''' </summary>
    Public Sub SaveXmlCurrentConfiguration(ByVal owner As Object, ByVal fileName As String)
        Dim config As New XMLConfig(fileName)
        ' One SetSetting per pending key, with no particular order promised.
        For Each item As KeyValuePair(Of String, String) In pending
            config.SetSetting(item.Key, item.Value)
        Next
        ' The pending values are cleared only after every key is written; if SetSetting throws,
        ' the remaining values stay pending.
        pending.Clear()
    End Sub

    ''' <summary>
    ''' Each property reads and writes the key spelled exactly as its own name through ListItems, so
    ''' the file's keys must match, case included.
    ''' </summary>
    Public Property UserName() As String
        Get
            Return ListItems("UserName")
        End Get
        Set(ByVal value As String)
            ListItems("UserName") = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return ListItems("Password")
        End Get
        Set(ByVal value As String)
            ListItems("Password") = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return ListItems("Email")
        End Get
        Set(ByVal value As String)
            ListItems("Email") = value
        End Set
    End Property

    Public Property Pays() As String
        Get
            Return ListItems("Pays")
        End Get
        Set(ByVal value As String)
            ListItems("Pays") = value
        End Set
    End Property

    Public Property key() As String
        Get
            Return ListItems("key")
        End Get
        Set(ByVal value As String)
            ListItems("key") = value
        End Set
    End Property

    Public Property Portname() As String
        Get
            Return ListItems("Portname")
        End Get
        Set(ByVal value As String)
            ' Form5 sets this from GLOBAL_PORT_NAME and saves it.
            ListItems("Portname") = value
        End Set
    End Property

    Public Property Angle() As String
        Get
            Return ListItems("Angle")
        End Get
        Set(ByVal value As String)
            ListItems("Angle") = value
        End Set
    End Property

    Public Property Distance() As String
        Get
            Return ListItems("Distance")
        End Get
        Set(ByVal value As String)
            ListItems("Distance") = value
        End Set
    End Property

    Public Property Tick() As String
        Get
            Return ListItems("Tick")
        End Get
        Set(ByVal value As String)
            ListItems("Tick") = value
        End Set
    End Property

    Public Property Map_Mobby() As String
        Get
            Return ListItems("Map_Mobby")
        End Get
        Set(ByVal value As String)
            ListItems("Map_Mobby") = value
        End Set
    End Property

    ''' <summary>
    ''' The Map_* and Vibrate keys hold "OUI" or "NON" as written by Parametrage.
    ''' </summary>
    Public Property Map_fix() As String
        Get
            Return ListItems("Map_fix")
        End Get
        Set(ByVal value As String)
            ListItems("Map_fix") = value
        End Set
    End Property

    Public Property Map_Mobile() As String
        Get
            Return ListItems("Map_Mobile")
        End Get
        Set(ByVal value As String)
            ListItems("Map_Mobile") = value
        End Set
    End Property

    Public Property Map_Acc() As String
        Get
            Return ListItems("Map_Acc")
        End Get
        Set(ByVal value As String)
            ListItems("Map_Acc") = value
        End Set
    End Property

    Public Property Map_Sos() As String
        Get
            Return ListItems("Map_Sos")
        End Get
        Set(ByVal value As String)
            ListItems("Map_Sos") = value
        End Set
    End Property

    Public Property Map_Bascule() As String
        Get
            Return ListItems("Map_Bascule")
        End Get
        Set(ByVal value As String)
            ListItems("Map_Bascule") = value
        End Set
    End Property

    Public Property Son() As String
        Get
            Return ListItems("Son")
        End Get
        Set(ByVal value As String)
            ListItems("Son") = value
        End Set
    End Property

    Public Property Map_zoom() As String
        Get
            Return ListItems("Map_zoom")
        End Get
        Set(ByVal value As String)
            ListItems("Map_zoom") = value
        End Set
    End Property

    Public Property Vibrate() As String
        Get
            Return ListItems("Vibrate")
        End Get
        Set(ByVal value As String)
            ListItems("Vibrate") = value
        End Set
    End Property

    Public Property Sound_count() As String
        Get
            Return ListItems("Sound_count")
        End Get
        Set(ByVal value As String)
            ListItems("Sound_count") = value
        End Set
    End Property

    Public Property Skin() As String
        Get
            Return ListItems("Skin")
        End Get
        Set(ByVal value As String)
            ListItems("Skin") = value
        End Set
    End Property

    Public Property Version() As String
        Get
            Return ListItems("Version")
        End Get
        Set(ByVal value As String)
            ListItems("Version") = value
        End Set
    End Property

End Class
