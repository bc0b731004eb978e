' Keeps a most-recent-first list of file paths, capped at MaxItems entries, and stores it as
' recent.xml in the folder held in m_sWorkingDirectory. Load appends the saved entries, AddItem
' and RemoveItem change the list in memory only, and Save rewrites the whole file from the list,
' so changes persist only once Save runs. Read and write errors are swallowed.
Option Strict On

Imports System.Xml

Public Class TPFileList
    ''' <summary>
    ''' Index 0 is the most recently added path, and the last entry is the one dropped when the cap
    ''' is exceeded.
    ''' </summary>
    Private oItemList As New List(Of String)
    Private _MaxItems As Integer = 5

    ''' <summary>
    ''' Appends the child texts of the root files element to the current list without clearing it
    ''' first. A missing file or one that fails to parse leaves the list as it was.
    ''' </summary>
    Public Sub Load()
        Dim oXmlDoc As New XmlDocument
        Dim oXmlElement As XmlElement
        ' With no resolver, external DTDs or entities referenced by the file are not fetched
        ' during loading.
        oXmlDoc.XmlResolver = Nothing
        If System.IO.File.Exists(m_sWorkingDirectory & "\" & "recent.xml") Then
            Try
                oXmlDoc.Load(m_sWorkingDirectory & "\" & "recent.xml")
            Catch ex As Exception
                Exit Sub
            End Try
            If Not oXmlDoc Is Nothing Then
                oXmlElement = CType(oXmlDoc.SelectSingleNode("files"), XmlElement)
                ' Each child of files is cast to XmlElement and its text taken as one path,
                ' matching the layout Save writes.
                For Each xNode As XmlElement In oXmlElement.ChildNodes
                    oItemList.Add(xNode.InnerText)
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the old file, then writes a files root with one file child per path in list order,
    ''' so Load reads the paths back most recent first.
    ''' </summary>
    Public Sub Save()
        If System.IO.File.Exists(m_sWorkingDirectory & "\" & "recent.xml") Then
            System.IO.File.Delete(m_sWorkingDirectory & "\" & "recent.xml")
        End If
        Dim oXmlDoc As New XmlDocument
        Dim ofilesNode As XmlElement = oXmlDoc.CreateElement("files")
        Dim ofileNode As XmlElement
        For Each sFile As String In oItemList
            ofileNode = oXmlDoc.CreateElement("file")
            ofileNode.InnerText = sFile
            ofilesNode.AppendChild(CType(ofileNode, XmlNode))
        Next
        oXmlDoc.AppendChild(CType(ofilesNode, XmlNode))
        Try
            oXmlDoc.Save(m_sWorkingDirectory & "\" & "recent.xml")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' As the default property, list(name) tests membership with an exact, case-sensitive string
    ''' match.
    ''' </summary>
    Default ReadOnly Property ContainsItem(ByVal ItemName As String) As Boolean
        Get
            If oItemList.Contains(ItemName) Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Moves an existing path to the front and returns its former index, or inserts a new path at
    ''' the front and returns -1. A return of -2 means the insert took the list past MaxItems and
    ''' the oldest entry was dropped. A path that does not exist on disk is ignored and gives -1.
    ''' For example, with five entries and MaxItems 5, adding a sixth existing file gives six
    ''' entries, the last is removed, and -2 comes back. Re-adding the path at index 3 returns 3 and
    ''' leaves the count at five.
    ''' </summary>
    Public Function AddItem(ByVal ItemName As String) As Integer
        Dim iIndex As Integer = -1
        If System.IO.File.Exists(ItemName) Then
            If oItemList.Contains(ItemName) Then
                iIndex = oItemList.IndexOf(ItemName)
                oItemList.Remove(ItemName)
            End If
            oItemList.Insert(0, ItemName)
            If CheckMaxItems() Then Return -2
        End If
        Return iIndex

    End Function

    Public Sub RemoveItem(ByVal ItemName As String)
        If oItemList.Contains(ItemName) Then
            oItemList.Remove(ItemName)
        End If
    End Sub

    ''' <summary>
    ''' Removes just one trailing entry, which is enough to restore the cap after a single insert.
    ''' </summary>
    Private Function CheckMaxItems() As Boolean
        If oItemList.Count > _MaxItems Then
            oItemList.RemoveAt(oItemList.Count - 1)
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Any index past the last entry returns an empty string instead of raising an error.
    ''' </summary>
    ReadOnly Property Item(ByVal Index As Integer) As String
        Get
            If Index <= oItemList.Count - 1 Then
                Return oItemList(Index)
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property ItemCount() As Integer
        Get
            Return oItemList.Count
        End Get

    End Property

    Public Property MaxItems() As Integer
        Get
            Return _MaxItems
        End Get
        Set(ByVal value As Integer)
            _MaxItems = value
        End Set

    End Property

End Class
