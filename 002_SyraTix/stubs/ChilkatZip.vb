' Stand-in for the Chilkat Zip component (Chilkat.Zip, Chilkat.ZipEntry), which cannot be had here:
' only the members the program calls, doing the zip work with System.IO.Compression.
' UnlockComponent refuses every code.
Imports System.IO
Imports System.IO.Compression

Namespace Global.Chilkat

    Public Class Zip
        Private sZipPath As String
        Private oEntries As New List(Of ZipEntry)

        ''' <summary>
        ''' No unlock code is accepted.
        ''' </summary>
        Public Function UnlockComponent(ByVal sUnlockCode As String) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Starts an empty archive that WriteZipAndClose writes to sZipPath.
        ''' </summary>
        Public Function NewZip(ByVal sPath As String) As Boolean
            sZipPath = sPath
            oEntries.Clear()
            Return True
        End Function

        Public Function OpenZip(ByVal sPath As String) As Boolean
            NewZip(sPath)
            Using oArchive As ZipArchive = ZipFile.OpenRead(sPath)
                For Each oEntry As ZipArchiveEntry In oArchive.Entries
                    oEntries.Add(New ZipEntry(oEntry.FullName, Nothing))
                Next
            End Using
            Return True
        End Function

        ''' <summary>
        ''' Adds the files under the folder, named by their path below it.
        ''' </summary>
        Public Function AppendFiles(ByVal sFolder As String, ByVal bRecurse As Boolean) As Boolean
            Dim sBase As String = Path.GetFullPath(sFolder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
            For Each sFile As String In Directory.GetFiles(sBase, "*", If(bRecurse, SearchOption.AllDirectories, SearchOption.TopDirectoryOnly))
                oEntries.Add(New ZipEntry(Path.GetFullPath(sFile).Substring(sBase.Length + 1).Replace("\"c, "/"c), sFile))
            Next
            Return True
        End Function

        Public Function WriteZipAndClose() As Boolean
            File.Delete(sZipPath)
            Using oArchive As ZipArchive = ZipFile.Open(sZipPath, ZipArchiveMode.Create)
                For Each oEntry As ZipEntry In oEntries
                    oArchive.CreateEntryFromFile(oEntry.sSourceFile, oEntry.FileName)
                Next
            End Using
            CloseZip()
            Return True
        End Function

        ''' <summary>
        ''' Writes every entry of the opened archive under the folder, replacing files there.
        ''' </summary>
        Public Function Extract(ByVal sFolder As String) As Boolean
            Using oArchive As ZipArchive = ZipFile.OpenRead(sZipPath)
                For Each oEntry As ZipArchiveEntry In oArchive.Entries
                    Dim sTarget As String = Path.Combine(sFolder, oEntry.FullName)
                    Directory.CreateDirectory(Path.GetDirectoryName(sTarget))
                    If oEntry.Name <> "" Then oEntry.ExtractToFile(sTarget, True)
                Next
            End Using
            Return True
        End Function

        Public Function Unzip(ByVal sFolder As String) As Integer
            Extract(sFolder)
            Return oEntries.Count
        End Function

        Public Sub CloseZip()
            oEntries.Clear()
        End Sub

        Public ReadOnly Property NumEntries() As Integer
            Get
                Return oEntries.Count
            End Get
        End Property

        Public Function GetEntryByIndex(ByVal iIndex As Integer) As ZipEntry
            If iIndex < 0 OrElse iIndex >= oEntries.Count Then Return Nothing
            Return oEntries(iIndex)
        End Function
    End Class

    Public Class ZipEntry
        Public ReadOnly FileName As String
        Friend ReadOnly sSourceFile As String

        Friend Sub New(ByVal sFileName As String, ByVal sSource As String)
            FileName = sFileName
            sSourceFile = sSource
        End Sub
    End Class

End Namespace
