''' <summary>
''' Keeps a growable, ordered list of map tile providers and a cursor that marks the selected one.
''' The cursor starts at -1, meaning nothing is selected, and the getters then return empty strings,
''' zero or a placeholder provider. Add appends without moving the cursor, so a caller must use
''' NextProvider or GotoProvider before the getters report a real entry. DeleteCurrent removes the
''' selected entry and moves the cursor to the first remaining one, or back to -1 once the list is
''' empty.
''' </summary>
Public Class TileProviders

    Public Structure TileProvider
        Public Name As String
        Public FolderName As String
        Public URL As String
        Public MinZoom As Integer
        Public MaxZoom As Integer
        Public Sub New(ByVal name As String, ByVal foldername As String, ByVal url As String, ByVal minZoom As Integer, ByVal maxZoom As Integer)
            Me.Name = name
            Me.FolderName = foldername
            Me.URL = url
            Me.MaxZoom = maxZoom
            Me.MinZoom = minZoom
        End Sub
    End Structure

    ''' <summary>
    ''' Starts as a zero-length array; Add grows it by exactly one slot per call.
    ''' </summary>
    Dim providerList(-1) As TileProvider
    ''' <summary>
    ''' Index of the selected provider, from 0 to Length - 1, or -1 when nothing is selected.
    ''' </summary>
    Dim iterator As Integer = -1

    Public Function GetCurrentFolderName() As String
        If iterator = -1 Then
            Return ""
        End If
        Return providerList(iterator).FolderName
    End Function

    Public Function GetCurrentURL() As String
        If iterator = -1 Then
            Return ""
        End If
        Return providerList(iterator).URL
    End Function

    Public Function GetCurrentName() As String
        If iterator = -1 Then
            Return ""
        End If
        Return providerList(iterator).Name
    End Function

    Public Function GetCurrentMinZoom() As Integer
        If iterator = -1 Then
            Return 0
        End If
        Return providerList(iterator).MinZoom
    End Function

    Public Function GetCurrentMaxZoom() As Integer
        If iterator = -1 Then
            Return 0
        End If
        Return providerList(iterator).MaxZoom
    End Function


    ''' <summary>
    ''' Wraps around, so from -1 it goes to 0 and from the last entry back to 0; on an empty list
    ''' the cursor is left alone.
    ''' </summary>
    Public Sub NextProvider()
        If providerList.Length > 0 Then
            iterator = iterator + 1
            If iterator >= providerList.Length Then iterator = 0
        End If
    End Sub

    ''' <summary>
    ''' Adds a provider at the end of the list; the selection stays where it was.
    ''' </summary>
    Public Sub Add(ByVal provider As TileProvider)
        ' An upper bound equal to the current length adds one slot, e.g. 3 elements grow to 4 and
        ' the new one sits at index 3.
        ReDim Preserve providerList(providerList.Length)
        providerList(providerList.Length - 1) = provider
    End Sub

    Public Sub Clear()
        ReDim providerList(-1)
        iterator = -1
    End Sub

    Function GetCurrentTileProvider() As TileProvider
        If iterator = -1 Then
            ' With no selection a placeholder is returned, so callers always get a provider, here
            ' with both zoom limits set to 5.
            Return New TileProvider("(none)", "", "", 5, 5)
        Else
            Return providerList(iterator)
        End If
    End Function

    Function Count() As Integer
        Return providerList.Length
    End Function

    Function GotoProvider(ByVal index As Integer) As Boolean
        ' Rejects negative and past-the-end indexes, leaving the cursor unchanged and returning
        ' False.
        If providerList.Length > 0 AndAlso index >= 0 And index < providerList.Length Then
            iterator = index
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Selects the first provider whose Name equals the argument; with no match the cursor stays
    ''' where it was.
    ''' </summary>
    Public Function GotoProvider(ByVal name As String) As Boolean
        For i As Integer = 0 To providerList.Length - 1
            If providerList(i).Name = name Then
                iterator = i
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub DeleteCurrent()
        If iterator >= 0 Then
            ' Shifts later entries one slot left over the selected one, e.g. with 4 entries and
            ' cursor 1, slots 1 and 2 take the values of 2 and 3.
            For i As Integer = iterator To providerList.Length - 2
                providerList(i) = providerList(i + 1)
            Next
            ' Upper bound Length - 2 drops the now duplicated last slot; a one-element list
            ' becomes an empty array with upper bound -1.
            ReDim Preserve providerList(providerList.Length - 2)
            If providerList.Length = 0 Then
                iterator = -1
            Else
                iterator = 0
            End If
        End If
    End Sub
End Class
