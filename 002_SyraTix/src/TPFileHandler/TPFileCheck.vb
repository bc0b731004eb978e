Imports System.IO
Imports System.Management
Namespace TPFileHandler
''' <summary>
''' <remarks>ALL FILE OPERATIONS SHOULD OCCUR HERE.  THIS IS THE ONLY NAMESPACE THAT SHOULD INCLUDE THE STREAMING NAMESPACE</remarks>
''' </summary>
Public Module TPFileCheck
    ''' <summary>
    ''' Has the same members in the same order as TPFile.SaveError, so the numeric values line up.
    ''' </summary>
    Public Enum PathMsg
        PathOK
        DirectoryNotFound
        DirectoryReadOnly
        FileNotFound
        FileReadOnly
        DriveOK
        DriveNotFound
        DriveReadOnly
    End Enum
    ''' <summary>
    ''' Tests writability by creating, writing and deleting sFolder\testwrite.txt; an existing file
    ''' of that name is overwritten and then removed. Any exception, such as a missing folder or
    ''' denied access, returns -1 cast to PathMsg. That value matches no named member, so callers
    ''' compare the result with PathOK.
    ''' </summary>
    Public Function CheckFolderReadOnly(ByVal sFolder As String) As PathMsg
        Try
            Using oStream As New StreamWriter(sFolder & "\testwrite.txt")
                oStream.WriteLine("test")
            End Using
            File.Delete(sFolder & "\testwrite.txt")
            Return PathMsg.PathOK
        Catch ex As Exception
            Return CType(-1, PathMsg)
        End Try
    End Function
    Public Function CheckFolderExists(ByVal sFolder As String) As PathMsg
        If Directory.Exists(sFolder) Then
            Return PathMsg.PathOK
        Else
            Return PathMsg.DirectoryNotFound
        End If
    End Function
    ''' <summary>
    ''' Reports FileReadOnly when the ReadOnly attribute bit is set. GetAttributes throws for a
    ''' missing file, and every exception, including access errors, is mapped to FileNotFound.
    ''' </summary>
    Public Function CheckFileReadOnly(ByVal sFile As String) As PathMsg
        Try
            If (File.GetAttributes(sFile) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                Return PathMsg.FileReadOnly
            End If
            Return PathMsg.PathOK
        Catch ex As Exception
            Return PathMsg.FileNotFound
        End Try
    End Function
    Public Function CheckFileExists(ByVal sFile As String) As PathMsg
        If File.Exists(sFile) Then
            Return PathMsg.PathOK
        Else
            Return PathMsg.FileNotFound
        End If
    End Function
    ''' <summary>
    ''' Makes sure the Sessions, Participants and Standards folders exist under sRootPath and
    ''' records each path in its module-level field. A missing folder is created only if the root
    ''' passes the write probe; when it does not, that field is left unchanged. Each check repeats
    ''' the probe, so up to three test files are written and deleted.
    ''' </summary>
    Public Sub InitializeDirectories(ByVal sRootPath As String)
        If CheckFolderExists(sRootPath & "\Sessions") = PathMsg.DirectoryNotFound Then
            If CheckFolderReadOnly(sRootPath) = PathMsg.PathOK Then
                Directory.CreateDirectory(sRootPath & "\Sessions")
                m_sSessionsDirectory = sRootPath & "\Sessions"
            End If
        Else
            m_sSessionsDirectory = sRootPath & "\Sessions"
        End If
        If CheckFolderExists(sRootPath & "\Participants") = PathMsg.DirectoryNotFound Then
            If CheckFolderReadOnly(sRootPath) = PathMsg.PathOK Then
                Directory.CreateDirectory(sRootPath & "\Participants")
                m_sParticipantsDirectory = sRootPath & "\Participants"
            End If
        Else
            m_sParticipantsDirectory = sRootPath & "\Participants"
        End If
        If CheckFolderExists(sRootPath & "\Standards") = PathMsg.DirectoryNotFound Then
            If CheckFolderReadOnly(sRootPath) = PathMsg.PathOK Then
                Directory.CreateDirectory(sRootPath & "\Standards")
                m_sStandardsDirectory = sRootPath & "\Standards"
            End If
        Else
            m_sStandardsDirectory = sRootPath & "\Standards"
        End If
    End Sub
    ''' <summary>
    ''' Missing files are ignored, so calling this twice is harmless.
    ''' </summary>
    Public Sub RemoveFile(ByVal sFilePath As String)
        If File.Exists(sFilePath) Then
            File.Delete(sFilePath)
        End If
    End Sub
    ''' <summary>
    ''' Does nothing when Source is missing, or when Destination exists and Overwrite is False. With
    ''' Overwrite, the destination is deleted first and File.Copy then runs without its own
    ''' overwrite flag.
    ''' </summary>
    Public Sub CopyFile(ByVal Source As String, ByVal Destination As String, ByVal Overwrite As Boolean)
        If File.Exists(Source) Then
            If File.Exists(Destination) Then
                If Overwrite Then
                    File.Delete(Destination)
                Else
                    Exit Sub
                End If
            End If
            File.Copy(Source, Destination)
        End If
    End Sub
End Module
End Namespace
