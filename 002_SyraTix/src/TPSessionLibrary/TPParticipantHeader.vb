' Holds one participant-list column header: its name, its group and checked flags, and whether the
' name maps to a standard header, with Standard and Group read-only outside the library.
Imports SyraTix.TPSettings
Imports SyraTix.Globalization

Namespace TPSessionLibrary

    Public Class TPParticipantHeader
        Public Name As String
        Friend bGroup As Boolean = False
        Public Checked As Boolean = False
        Friend bStandard As Boolean = False

        Public ReadOnly Property Standard() As Boolean
            Get
                Return bStandard
            End Get
        End Property

        Public ReadOnly Property Group() As Boolean
            Get
                Return bGroup
            End Get
        End Property


        Public Sub New(ByVal sName As String, Optional ByVal Group As Boolean = False, Optional ByVal bChecked As Boolean = False)
            ' Any name that Common.LookupFieldText maps to something other than
            ' TPStandardHeaders.Custom counts as standard.
            If Common.LookupFieldText(sName) <> TPStandardHeaders.Custom Then
                bStandard = True

            End If
            Name = sName
            bGroup = Group
            Checked = bChecked
        End Sub
    End Class


End Namespace
