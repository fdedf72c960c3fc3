' Queues map tile downloads and fetches them one at a time on a single background thread, saving
' each to its file name and raising DownloadedTile when a fetch succeeds. Download skips entries
' whose file name is already queued. StartDownload either creates the thread and its two events or
' signals the new-download event. The worker empties the queue, then waits on both events until
' the stop event is set. On stopping, it closes both handles and clears the thread reference, so a
' later Download starts a fresh thread.
Option Strict On

Imports System.Threading

Public Class OSMTileDownloader
    ''' <summary>
    ''' Raised on the downloader thread, not on the thread that called Download.
    ''' </summary>
    Public Event DownloadedTile(ByVal downloadedTile As TileQueueEntry)
    Private downloaderThread As Thread = Nothing
    Private queue As New Queue(Of TileQueueEntry)
    Private newDownloadHandle As IntPtr = System.IntPtr.Zero
    Private stopHandle As IntPtr = System.IntPtr.Zero
    ''' <summary>
    ''' Entries count as equal when their file names match, so queue.Contains treats two entries
    ''' with different URLs but the same file name as duplicates.
    ''' </summary>
    Public Class TileQueueEntry
        Public url As String
        Public fileName As String
        Public tileX As Integer
        Public tileY As Integer
        ''' <summary>
        ''' The constructor always overwrites this default.
        ''' </summary>
        Public tileZ As Integer = 13

        Public Sub New(ByVal newURL As String, ByVal newFileName As String, ByVal x As Integer, ByVal y As Integer, ByVal z As Integer)
            url = newURL
            fileName = newFileName
            tileX = x
            tileY = y
            tileZ = z
        End Sub
      
        Public Overrides Function Equals(ByVal otherObject As Object) As Boolean
            Dim otherEntry As TileQueueEntry

            ' The types must match exactly, so an instance of a derived type never equals a
            ' TileQueueEntry.
            If otherObject.GetType.Equals(GetType(TileQueueEntry)) <> True Then
                ' If otherObject is not a TileQueueEntry, it cannot be equal 
                ' to this TileQueueEntry.
                Return False
            End If
            otherEntry = CType(otherObject, TileQueueEntry)
            If otherEntry.fileName = fileName Then
                Return True
            Else
                Return False
            End If
        End Function
    End Class

  
    
    Public Sub Download(ByVal newQueueEntry As TileQueueEntry)

        ' The queue is shared with the downloader thread, so each use of it holds its lock.
        SyncLock queue
            If queue.Contains(newQueueEntry) = False Then
                queue.Enqueue(newQueueEntry)
                StartDownload()
            End If
        End SyncLock

    End Sub

 
    Private Sub Downloader()
        Dim stopping As Boolean = False
        Dim waitHandlesPtr As IntPtr
        Dim currentEntry As TileQueueEntry


        ' Two 4-byte slots are filled, with the stop event at index 0 and the new-download event
        ' at index 1. WaitForMultipleObjects reports the index of the handle that woke it, so a
        ' result of 0 means stop.
        waitHandlesPtr = UnmanagedMutex.LocalAlloc(UnmanagedMutex.LMEM_ZEROINIT, 2 * 4)  ' 2 wait handles
        System.Runtime.InteropServices.Marshal.WriteInt32( _
            waitHandlesPtr, _
            0, _
            stopHandle.ToInt32() _
            )
        System.Runtime.InteropServices.Marshal.WriteInt32( _
            waitHandlesPtr, _
            4, _
            newDownloadHandle.ToInt32() _
            )

        While stopping = False
            ' The count is read without the lock, so it is checked again inside the lock below.
            While queue.Count > 0
                ' The event is cleared before an entry is taken. An entry queued during the
                ' download sets it again, so the wait below returns at once instead of missing
                ' that entry.
                UnmanagedMutex.ResetEvent(newDownloadHandle)

                SyncLock queue
                    ' The queue may have been cleared since it was counted.
                    If queue.Count = 0 Then Exit While
                    currentEntry = queue.Dequeue
                End SyncLock
                ' A file already on disk is skipped, and no event is raised for it.
                If IO.File.Exists(currentEntry.fileName) = False Then
                    ' The file is not downloaded yet.
                    If DownloadFile(currentEntry.url, currentEntry.fileName) = True Then
                        RaiseEvent DownloadedTile(currentEntry)
                    End If
                End If
            End While

            ' Wait for the next entry or for the stop signal
            If UnmanagedMutex.WaitForMultipleObjects( _
                2, _
                waitHandlesPtr, _
                0, _
                System.Threading.Timeout.Infinite _
            ) = 0 Then
                stopping = True
            End If
        End While

        ' The thread reference is cleared last, so StartDownload sees no worker and builds new
        ' events and a new thread.
        UnmanagedMutex.LocalFree(waitHandlesPtr)

        UnmanagedMutex.CloseHandle(stopHandle)
        stopHandle = IntPtr.Zero
        UnmanagedMutex.CloseHandle(newDownloadHandle)
        newDownloadHandle = IntPtr.Zero

        downloaderThread = Nothing
    End Sub

    Private Function DownloadFile(ByVal url As String, ByVal fileName As String) As Boolean
        Dim result As Boolean
        Dim receiveReader As IO.Stream = Nothing
        Dim fileWriter As IO.FileStream = Nothing
        Dim response As System.Net.WebResponse = Nothing
        ' The counter is both the read size and the count returned. For example, if the first Read
        ' returns 1000 bytes, the next Read asks for at most 1000.
        Dim counter As Integer = 32768 ' 32 kB
        Dim bytesReceivedBuffer(counter - 1) As Byte
        Dim request As System.Net.WebRequest

        Try
            request = System.Net.WebRequest.Create(url)

            If Not request Is Nothing Then
                response = request.GetResponse
                If Not response Is Nothing Then
                    receiveReader = response.GetResponseStream
                    If Not receiveReader Is Nothing Then
                        fileWriter = New IO.FileStream(fileName, IO.FileMode.Create)
                        If Not fileWriter Is Nothing Then
                            ' Read the stream and write it
                            Do
                                counter = receiveReader.Read(bytesReceivedBuffer, 0, counter)
                                If counter = 0 Then
                                    Exit Do
                                End If
                                fileWriter.Write(bytesReceivedBuffer, 0, counter)
                            Loop
                        End If
                        ' Set only after the copy loop completes; an exception from Read or Write
                        ' leaves it False.
                        result = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Cannot download the tile.  The user gets a fake tile.
        End Try

        If Not receiveReader Is Nothing Then receiveReader.Close()
        If Not fileWriter Is Nothing Then fileWriter.Close()
        ' A part written before a failure is removed, so that the next request downloads it again.
        If Not fileWriter Is Nothing AndAlso Not result Then IO.File.Delete(fileName)
        If Not response Is Nothing Then response.Close()

        Return (result)
    End Function

    Private Sub StartDownload()
        ' Download calls this while holding the queue lock, so two callers cannot both create a
        ' thread.
        If downloaderThread Is Nothing Then
            downloaderThread = New Thread(AddressOf Downloader)
            stopHandle = UnmanagedMutex.CreateEvent(IntPtr.Zero, 0, 0, Nothing)
            newDownloadHandle = UnmanagedMutex.CreateEvent(IntPtr.Zero, 0, 0, Nothing)
            downloaderThread.Start()
        Else
            UnmanagedMutex.SetEvent(newDownloadHandle)
        End If
    End Sub

    Public Sub StopDownloader()
        SyncLock queue
            ' The queue is emptied first, so the worker stops after its current file. If no worker
            ' is running, stopHandle is zero and nothing is signalled.
            queue.Clear()
        End SyncLock
        If stopHandle <> System.IntPtr.Zero Then
            UnmanagedMutex.SetEvent(stopHandle)
        End If
    End Sub

    Public Sub ClearQueue()
        ' Drops pending entries but leaves the worker thread waiting for new ones.
        SyncLock queue
            queue.Clear()
        End SyncLock
    End Sub
End Class
