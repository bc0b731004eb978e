' Dialog for picking one test from the gradebook descriptors that a service adapter returns for a
' given LMS descriptor. The constructor gets the adapter from the registry and connects it. Load
' then fills the grade list and the subject combo. Find Tests fills the results list, and choosing
' a row stores its descriptor and enables Select. The caller reads SelectedTest after the form
' closes, and it holds a test only when Select closed the form.
Imports System.Windows.Forms
Imports SyraTix.LMS.Services.PerformanceMatters

Namespace LMS.Extended
Public Class frmFindPMTest
    Inherits SyraTix.TPForm

    ''' <summary>
    ''' Descriptor taken from the chosen result row's Tag; Nothing whenever no row is chosen.
    ''' </summary>
    Private oSelectedTest As PMLMSGradebookDescriptor
    Private oLMS As LMS.API.ILMSDescriptor
    Private oPMService As PMServiceAdapter
    ''' <summary>
    ''' Set only by the Select button just before Close, so FormClosing can tell that close from
    ''' every other kind.
    ''' </summary>
    Private bTestChosen As Boolean = False

    Public Sub New(ByVal lms As LMS.API.ILMSDescriptor)
        oLMS = lms
        ' Connecting before InitializeComponent makes the adapter usable by the time Load runs.
        oPMService = Config.Registry.getLMSService(lms)
        oPMService.connect(lms, Nothing)

        InitializeComponent()
    End Sub

    Public ReadOnly Property SelectedTest() As LMSGradebookDescriptor
        Get
            Return oSelectedTest
        End Get
    End Property

    Private Sub btnCancelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        oSelectedTest = Nothing

        Me.Close()
    End Sub

    Private Sub btnSelectTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectTest.Click
        bTestChosen = True
        Me.Close()
    End Sub

    Private Sub frmFindPMTest_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Any close other than btnSelectTest leaves no test chosen.
        If Not bTestChosen Then
            oSelectedTest = Nothing
        End If
        ' Reset on every close so a reused form does not keep an earlier choice.
        bTestChosen = False
    End Sub

    Private Sub cboSubject_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSubject.SelectedIndexChanged

    End Sub

    Private Sub lstTestResults_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTestResults.SelectedIndexChanged
        ' With no row chosen, Select is disabled and the stored test is cleared, so Select can
        ' never return a stale test.
        If lstTestResults.SelectedItems Is Nothing OrElse _
           lstTestResults.SelectedItems.Count = 0 Then

            btnSelectTest.Enabled = False
            oSelectedTest = Nothing

        Else

            btnSelectTest.Enabled = True
            ' The Tag is the descriptor that loadTests attached to this row.
            oSelectedTest = lstTestResults.SelectedItems(0).Tag

        End If
    End Sub

    Private Sub frmFindPMTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim grades As List(Of PMServiceAdapter.Grade) = oPMService.getGradeLevels()
        Dim subjects As Hashtable

        Dim index As Integer
        Dim key As String
        Dim keys As ICollection

        ' A Nothing result from the adapter leaves the grade list empty instead of failing.
        If Not grades Is Nothing Then
            For index = 0 To grades.Count - 1
                lstGrades.Items.Add(grades(index))
                lstGrades.Sorted = False
            Next
        End If

        subjects = oPMService.getSubjects()

        If Not subjects Is Nothing Then
            keys = subjects.Keys

            ' Each hashtable key becomes the subject id and its value the display text; the order
            ' follows the hashtable's enumeration.
            For Each key In keys
                cboSubject.Items.Add(New PMServiceAdapter.Subject(key, CStr(subjects(key))))
            Next
        End If
    End Sub

    Private Sub lstGrades_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGrades.SelectedIndexChanged

    End Sub

    Private Sub loadTests()
        ' Needs a selected grade row and a subject; otherwise the results list is left as it was.
        If lstGrades.SelectedItems.Count > 0 AndAlso _
           cboSubject.SelectedIndex > -1 Then

            lstTestResults.Items.Clear()

            Dim gradesSelected As Object = New List(Of String)
            Dim descriptors As Object, item As PMLMSGradebookDescriptor, oTestItem As ListViewItem

            ' The filter sends the ids of the checked grades.
            For Each level As Object In lstGrades.CheckedItems
                gradesSelected.add(level.id)
            Next

            Dim bSelectedTestInResults As Boolean = False
            Dim selectedGradeLevel As Object = lstGrades.SelectedItem.Id
            Dim selectedSubjectId As Object = cboSubject.SelectedItem.Id

            descriptors = oPMService.getFilteredGradebookDescriptors(oLMS, Nothing, Nothing, gradesSelected, selectedSubjectId)
            For Each item In descriptors
                'Check if this item is the current test
                oTestItem = New ListViewItem(item.EntryName)

                ' A test chosen earlier is selected again when its EntryID appears in the new
                ' results; for example, if the chosen EntryID comes back in the new results, that
                ' row stays selected.
                If Not oSelectedTest Is Nothing AndAlso _
                   item.EntryID = oSelectedTest.EntryID Then
                    oTestItem.Selected = True
                    bSelectedTestInResults = True
                End If

                oTestItem.Tag = item
                lstTestResults.Items.Add(oTestItem)
            Next

            ' If the earlier choice is absent from the new results, it is dropped and Select is
            ' disabled.
            If Not bSelectedTestInResults Then
                btnSelectTest.Enabled = False
                oSelectedTest = Nothing
            End If
        End If
    End Sub


    ''' <summary>
    ''' Tests load only from this button, not when the grade or subject changes.
    ''' </summary>
    Private Sub btnFindTests_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindTests.Click
        loadTests()
    End Sub
End Class
End Namespace
