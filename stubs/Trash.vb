' Stand-in for the Windows Recycle Bin, compiled into the program (src/SyneTro.vbproj): My.Computer.FileSystem
' with the members the program calls. Off Windows, DeleteFile and DeleteDirectory with
' RecycleOption.SendToRecycleBin move the item into the desktop's freedesktop trash, $XDG_DATA_HOME/Trash
' (by default ~/.local/share/Trash): the item into files/, with info/<its name>.trashinfo beside it; a name
' already there takes another free one. Every other call hands on to Microsoft.VisualBasic.FileIO.FileSystem.
Imports System.IO
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property FileSystem As TrashFileSystem
            Get
                Return New TrashFileSystem
            End Get
        End Property
    End Class

    Friend Class TrashFileSystem

        Public Function CombinePath(ByVal baseDirectory As String, ByVal relativePath As String) As String
            Return FileIO.FileSystem.CombinePath(baseDirectory, relativePath)
        End Function

        Public Function GetFileInfo(ByVal file As String) As FileInfo
            Return FileIO.FileSystem.GetFileInfo(file)
        End Function

        Public Sub DeleteFile(ByVal file As String, ByVal showUI As UIOption, ByVal recycle As RecycleOption)
            If Not MovedToTrash(file, False, recycle) Then FileIO.FileSystem.DeleteFile(file, showUI, recycle)
        End Sub

        Public Sub DeleteDirectory(ByVal directory As String, ByVal showUI As UIOption, ByVal recycle As RecycleOption)
            If Not MovedToTrash(directory, True, recycle) Then FileIO.FileSystem.DeleteDirectory(directory, showUI, recycle)
        End Sub

        ''' <summary>
        ''' Off Windows with SendToRecycleBin: moves the file or folder into the trash and returns True.
        ''' The .trashinfo is written first (it reserves the name) and taken back if the move fails.
        ''' </summary>
        Private Shared Function MovedToTrash(ByVal sPath As String, ByVal bDirectory As Boolean, ByVal recycle As RecycleOption) As Boolean
            If recycle <> RecycleOption.SendToRecycleBin OrElse Environment.OSVersion.Platform = PlatformID.Win32NT Then Return False

            Dim sData As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
            If String.IsNullOrEmpty(sData) Then sData = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".local", "share")
            Dim sFiles As String = Path.Combine(sData, "Trash", "files")
            Dim sInfo As String = Path.Combine(sData, "Trash", "info")
            Directory.CreateDirectory(sFiles)
            Directory.CreateDirectory(sInfo)

            Dim sFull As String = Path.GetFullPath(sPath).TrimEnd(Path.DirectorySeparatorChar)
            Dim sName As String = Path.GetFileName(sFull)
            Dim n As Integer = 1
            Do While File.Exists(Path.Combine(sFiles, sName)) OrElse Directory.Exists(Path.Combine(sFiles, sName)) OrElse File.Exists(Path.Combine(sInfo, sName & ".trashinfo"))
                n += 1
                sName = Path.GetFileNameWithoutExtension(sFull) & "." & n & Path.GetExtension(sFull)
            Loop

            ' Path is escaped as in URLs, one folder at a time, as the trash specification asks.
            Dim sInfoFile As String = Path.Combine(sInfo, sName & ".trashinfo")
            File.WriteAllText(sInfoFile, "[Trash Info]" & vbLf &
                              "Path=" & String.Join("/", sFull.Split("/"c).Select(AddressOf Uri.EscapeDataString)) & vbLf &
                              "DeletionDate=" & Date.Now.ToString("yyyy-MM-ddTHH:mm:ss", Globalization.CultureInfo.InvariantCulture) & vbLf)
            Try
                If bDirectory Then
                    FileIO.FileSystem.MoveDirectory(sFull, Path.Combine(sFiles, sName))
                Else
                    FileIO.FileSystem.MoveFile(sFull, Path.Combine(sFiles, sName))
                End If
            Catch
                File.Delete(sInfoFile)
                Throw
            End Try
            Return True
        End Function

    End Class

End Namespace
