Imports System.Windows.Forms
Imports System.IO

Imports SyraTix.Globalization
Imports SyraTix.TPSettings
Namespace TPFileHandler
Public MustInherit Class TPFile
    ''' <summary>
    ''' Starts as PathOK; nothing shown here changes it.
    ''' </summary>
    Public eSaveError As SaveError = SaveError.PathOK
    ''' <summary>
    ''' Declared Friend so that derived classes in the same assembly, such as TPBundledFile, can set
    ''' it when a dialog is cancelled. Callers read it through UserCancelled.
    ''' </summary>
    Friend bUserCancelled As Boolean = False
    Public ReadOnly Property UserCancelled() As Boolean
        Get
            Return bUserCancelled
        End Get
    End Property
    Public Enum FileType
        Session
        ParticipantList
        Test
        AnswerKey
        FlatFile
        PListTemplate
        TPQuestions
        HTMLFile
        CSVFile
        SessionAndQuestionList
        QuestionPoint
        QTIZipFile
        Standards
        XMLFile
        AllFiles
        Unknown
    End Enum
    Public Enum SaveError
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
    ''' Builds a WinForms dialog filter in the "label|patterns" form, with several patterns joined
    ''' by ";". Labels come from TPLanguage.DISPLAYTEXT by key, except the fixed QuestionPoint
    ''' label. AllFiles, Unknown and any other value fall through to "", so the dialog gets no
    ''' filter.
    ''' </summary>
    Public Shared Function GetDialogFilter(ByVal eFileType As FileType) As String
        Dim sReturn = ""
        Select Case eFileType
            Case FileType.Session
                sReturn = TPLanguage.DISPLAYTEXT("Sessions") & " (*.tpz)|*.tpz"
            Case FileType.ParticipantList
                sReturn = TPLanguage.DISPLAYTEXT("ParticipantLists") & " (*.tpl;*tpp)|*.tpl;*.tpp"
            Case FileType.Test
                sReturn = TPLanguage.DISPLAYTEXT("Tests") & " (*.txlt)|*.txlt"
            Case FileType.AnswerKey
                sReturn = TPLanguage.DISPLAYTEXT("AnswerKeys") & " (*.tpa;*.txt)|*.tpa;*.txt"
            Case FileType.FlatFile
                sReturn = TPLanguage.DISPLAYTEXT("TextFiles") & " (*.csv;*.txt)|*.csv;*.txt"
            Case FileType.PListTemplate
                sReturn = TPLanguage.DISPLAYTEXT("PartListTemplates") & " (*.tpc)|*.tpc"
            Case FileType.TPQuestions
                sReturn = TPLanguage.DISPLAYTEXT("TPQuestionFiles") & " (*.tpq)|*.tpq"
            Case FileType.HTMLFile
                sReturn = TPLanguage.DISPLAYTEXT("HTMLReps") & " (*.html)|*.html"
            Case FileType.CSVFile
                sReturn = TPLanguage.DISPLAYTEXT("CSVReps") & " (*.csv)|*.csv"
            Case FileType.SessionAndQuestionList
                sReturn = TPLanguage.DISPLAYTEXT("TPQuestionFiles") & " (*.tpq;*tpz)|*.tpq;*.tpz"
            Case FileType.QuestionPoint
                sReturn = "QuestionPoint (*.tqz)|*.tqz"
            Case FileType.QTIZipFile
                sReturn = TPLanguage.DISPLAYTEXT("QTIDocument") & " (*.zip)|*.zip"
            Case FileType.Standards
                sReturn = TPLanguage.DISPLAYTEXT("Standards") & " (*.tps)|*.tps"
            Case FileType.XMLFile
                sReturn = TPLanguage.DISPLAYTEXT("XMLDocument") & " (*.xml)|*.xml"
        End Select
        Return sReturn
    End Function
    ''' <summary>
    ''' Returns InitialDirectory unchanged unless it is empty. In that case
    ''' TPApplicationSettings.EXECPATH is used if that folder exists, and otherwise "" is returned.
    ''' Because VB treats Nothing = "" as True, a Nothing argument takes the same fallback.
    ''' </summary>
    Public Function GetInitialDirectory(ByVal InitialDirectory As String) As String
        If InitialDirectory = "" Then
            If Directory.Exists(TPApplicationSettings.EXECPATH) Then
                InitialDirectory = TPApplicationSettings.EXECPATH
            End If
        End If
        Return InitialDirectory
    End Function
End Class
End Namespace
