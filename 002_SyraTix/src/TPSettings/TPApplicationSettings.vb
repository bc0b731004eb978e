Namespace TPSettings
''' <summary>
''' The application-wide settings. The enums are in the order that the preference lists index them,
''' and LanguageType takes the same numbers as the language installer (LangInst).
''' </summary>
Public Class TPApplicationSettings

    ''' <summary>
    ''' The program's folder: settings.xml and the language files are kept here.
    ''' </summary>
    Public Shared EXECPATH As String = IO.Path.GetDirectoryName(GetType(TPApplicationSettings).Assembly.Location)
    Public Shared STANDARDSPATH As String = EXECPATH & "\Standards"

    Public Enum LanguageType
        English_US = 1
        Dutch_NL = 2
        French_FR = 3
        Japanese_JP = 4
        Korean_KR = 5
        Portuguese_BR = 6
        Spanish_ES = 7
        Czech_CZ = 8
        German_DE = 9
        Russian_RU = 10
    End Enum

    Public Enum CSVSaveFormat
        None
        Blackboard
        WebCT
        Sakai
        D2L
    End Enum

    Public Enum DataLabelFormat
        AbsCount
        Per0Dec
        Per1Dec
        Per2Dec
    End Enum

    Public Enum eGridDisplayType
        Name
        DeviceID
        Name_DeviceID
    End Enum

    ''' <summary>
    ''' One entry of the language list; Language is the name the language files carry in their Type
    ''' attribute, such as "French-FR".
    ''' </summary>
    Public Class LanguageName
        Public Language As String
        Public Sub New(ByVal sLanguage As String)
            Language = sLanguage
        End Sub
    End Class

    Public Class ChartInfo
        Public eDataLabelFormat As DataLabelFormat
        Public dLeft As Double
        Public dTop As Double
        Public dHeight As Double
        Public dWidth As Double
    End Class

    ''' <summary>
    ''' Indexed by LanguageType - 1.
    ''' </summary>
    Public m_sLanguages() As LanguageName = {New LanguageName("English-US"), New LanguageName("Dutch-NL"), New LanguageName("French-FR"), _
        New LanguageName("Japanese-JP"), New LanguageName("Korean-KR"), New LanguageName("Portuguese-BR"), New LanguageName("Spanish-ES"), _
        New LanguageName("Czech-CZ"), New LanguageName("German-DE"), New LanguageName("Russian-RU")}
    Public m_sChartInfo As New ChartInfo

    Public Language As LanguageType
    Public Property FileLocation As String
    Public CSVFormat As CSVSaveFormat
    Public CountdownTime As Integer
    Public ShowBalloonTip As Boolean
    Public DisplayConnectInfo As Boolean
    Public ShowbarExpanded As Boolean
    Public ShowbarLocation As Point
    Public BackgroundColor As Color
    Public DefaultState As String
    Public CorrectPointValue As String
    Public IncorrectPointValue As String
    Public GridDisplayType As eGridDisplayType
    Public GridFontSize As Integer
    Public GridRotationTime As Integer
    Public GridBlankColor As Color
    Public GridCellColor1 As Color
    Public GridCellColor2 As Color
    Public GridCellColor3 As Color
    Public GridDisplayChanged As Boolean
    Public ToggleResponseGrid As String
    Public ToggleNonResponseGrid As String
    Public StartStopPolling As String
    Public CountdownShowHide As String
    Public CountdownPlayPause As String

    Public Function GetLanguage() As String
        Return m_sLanguages(Language - 1).Language
    End Function

    Public Function GetLanguages() As String()
        Return Array.ConvertAll(m_sLanguages, Function(o As LanguageName) o.Language)
    End Function

End Class
End Namespace
