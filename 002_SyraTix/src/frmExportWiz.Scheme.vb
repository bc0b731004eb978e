' Loads a saved export scheme from a file into the wizard's shared Format, Scale, ItemOrder and
' participant-field state. LoadScheme first reads the file as XML with an exportscheme root. If
' any step of that reading throws, it reopens the same file as pipe-separated text, where a line's
' position decides which settings it holds. Both readers first reset PartChecked, then either show
' the localized InvalidScheme warning or set SchemeLoaded. MakeDirty and MakeClean only switch
' DataChanged on and off.
Option Explicit On

Imports System.Xml
Imports System.Windows.Forms.Application
Imports System.IO
Imports SyraTix.CPreferences
Imports SyraTix.TPSessionLibrary
Imports SyraTix.Globalization
Imports SyraTix.DownloadObject
Imports SyraTix.SharedFunctionsModule
Imports SyraTix.Constants

Partial Friend Class frmExportWiz
    Inherits TPForm

    Private Enum ExportStep
        SelSession = 0
        Customization = 1
        Format = 2
        Export = 3
    End Enum
    ''' <summary>
    ''' The values 1 and 2 are the only calculation types LoadScheme accepts in either file format.
    ''' Any other value marks the scheme invalid.
    ''' </summary>
    Private Enum CalculationType
        UseCI = 1
        UsePoints = 2
    End Enum
    Private Enum JoinType
        Comma = 0
        Semicolon = 1
        Tab = 2
        Space = 3
        UserDefined = 4
    End Enum
    ''' <summary>
    ''' Shares the values 0 to 4 with JoinType and adds Fixed. LoadScheme assigns Fixed itself
    ''' whenever DelimiterFormat is false, so Fixed never has to come from the file.
    ''' </summary>
    Private Enum DelimType
        Comma = 0
        Semicolon = 1
        Tab = 2
        Space = 3
        UserDefined = 4
        Fixed = 5
    End Enum
    ''' <summary>
    ''' LoadScheme copies the stored qualifier text into Format.Qualifier as it is, without checking
    ''' it against these values.
    ''' </summary>
    Private Enum QualifierType
        Quote = 0
        Apostrophe = 1
        None = 2
    End Enum
    Private Enum ResponsesDisplayType
        Horizontal = 0
        Vertical = 1
    End Enum
    ''' <summary>
    ''' Only codes 1 to 3 are named here. LoadScheme also accepts 4 (all three), 5 (percentage and
    ''' letter), 6 (letter and points) and 7 (percentage and points).
    ''' </summary>
    Private Enum ScoreFormat
        Percentage = 1
        Letter = 2
        Points = 3
    End Enum
    ''' <summary>
    ''' Both readers compare the stored text with CStr of these members, so only the exact strings
    ''' "0", "1" and "2" are accepted. For example, " 1" or "01" marks the scheme invalid.
    ''' </summary>
    Private Enum AnswerDisplayType
        ShowAll = 0
        ShowCorrectOnly = 1
        ShowNone = 2
    End Enum
    Private Structure AnswerInfo
        Dim AnswerTxt As String
        Dim AnswerVal As String
    End Structure
    ''' <summary>
    ''' One entry of ItemOrder. Name holds the stored item token. Index comes from the index
    ''' attribute in the XML format, or from the field's position on the line in the text format.
    ''' </summary>
    Private Structure ExportOrderInfo
        Dim Name As String
        Dim Index As Integer
    End Structure

    Partial Private Structure DataExport

        ''' <summary>
        ''' The Include flags and SchemeLoaded are only ever set to True in this method and never
        ''' cleared. Values from an earlier load therefore stay in place unless the scheme
        ''' overwrites them.
        ''' </summary>
        Sub LoadScheme(ByVal path As String)
            Dim invalidScheme As Boolean
            Dim boolIncludeQuestions, boolParticipantInfo As Boolean
            Dim i As Integer
            ' This is the 1-based number of the line being read in the text format. It is advanced
            ' once at the end of each loop pass.
            Dim records As Integer = 1
            Dim k As Integer
            Dim doc As New XmlDocument
            Dim x, y As XmlElement
            Dim keys() As String
            Dim str As String
            Dim reader As StreamReader

            Try
                ' Load throws for a missing or non-XML file. That exception, like any later one in
                ' this block, sends control to the text reader in the Catch block.
                doc.Load(path)

                ' Only indexes 1 to 19 are cleared. The XML reader never sets them again, because
                ' it records participant fields in PartCheckedFields instead.
                For i = 1 To 19
                    PartChecked(i) = 0
                Next

                ' If the root element is not exportscheme, y is Nothing. The next GetAttribute
                ' call then throws, and the file is read as text instead.
                y = doc.SelectSingleNode("exportscheme")
                Format.Questions = y.GetAttribute("questions")
                Format.Participants = y.GetAttribute("participants")
                Format.Responses = y.GetAttribute("responses")
                Format.Scores = y.GetAttribute("scores")

                str = y.GetAttribute("showanswers")

                ' ShowNone leaves JustCorrect at its previous value.
                Select Case str
                    Case CStr(AnswerDisplayType.ShowAll)
                        Format.ShowAnswers = True
                        Format.JustCorrect = False
                    Case CStr(AnswerDisplayType.ShowCorrectOnly)
                        Format.ShowAnswers = True
                        Format.JustCorrect = True
                    Case CStr(AnswerDisplayType.ShowNone)
                        Format.ShowAnswers = False
                    Case Else
                        invalidScheme = True
                End Select

                Format.HorizontalResults = y.GetAttribute("horizontal")
                ' Joining the two attributes tests both for numbers in one call. For example, "2"
                ' and "150" give "2150", which passes. If calctype is empty and totpoints is "5",
                ' the test also passes, but Val("") is 0, so the Select below marks the scheme
                ' invalid.
                If IsNumeric(y.GetAttribute("calctype") & y.GetAttribute("totpoints")) Then
                    Select Case Val(y.GetAttribute("calctype"))
                        Case 1, 2
                            Format.CalcType = Val(y.GetAttribute("calctype"))
                        Case Else
                            invalidScheme = True
                    End Select
                    ' The total must lie strictly between 0 and 1,000,000. Both 0 and 1000000 are
                    ' rejected.
                    If Val(y.GetAttribute("totpoints")) > 0 And Val(y.GetAttribute("totpoints")) < 1000000.0# Then
                        Scale.TotalPoints = y.GetAttribute("totpoints")
                        ' If converting the usetotpoints text fails, for example because the
                        ' attribute is missing, this inner Catch sets False. The XML load then
                        ' continues instead of switching to the text reader.
                        Try
                            Format.IncludeTotPoints = y.GetAttribute("usetotpoints")
                        Catch ex As Exception
                            Format.IncludeTotPoints = False
                        End Try
                    Else
                        invalidScheme = True
                    End If
                Else
                    invalidScheme = True
                End If

                ' The array restarts as one empty slot and then grows by one entry per child
                ' element.
                ReDim PartCheckedFields(0)
                k = 0
                For Each x In doc.DocumentElement.SelectSingleNode("participantinfo")
                    ' A standard field's name is an entry in Common.FieldName, and FieldText is read
                    ' at that same position. A custom field is saved under its own name.
                    i = Array.IndexOf(Common.FieldName, x.InnerText)
                    ReDim Preserve PartCheckedFields(k)
                    ' A match at index 0 is handled like no match (-1), so the raw InnerText is
                    ' used. Only matches at index 1 or higher are translated through
                    ' Common.FieldText.
                    PartCheckedFields(k) = ParticipantMethods.GetValueFromKey(If(i > 0, Common.FieldText(i), x.InnerText))
                    k += 1
                Next

                k = 0
                y = doc.DocumentElement.SelectSingleNode("exportorder")
                ' The array gets one slot per child node. A child that is not an element, such as
                ' a comment, fails the cast to XmlElement and throws.
                ReDim ItemOrder(y.ChildNodes.Count - 1)
                For Each x In y
                    str = x.InnerText
                    ItemOrder(k).Name = str
                    ItemOrder(k).Index = x.GetAttribute("index")
                    k += 1
                    ' UseItemOrder is only set inside the loop. An empty exportorder element
                    ' therefore leaves ItemOrder with zero entries and leaves UseItemOrder
                    ' unchanged.
                    UseItemOrder = True
                Next

                ' These lookups assume each element exists. A missing one throws, and the file is
                ' then read again as text, while values already assigned above keep their values.
                Format.Qualifier = doc.DocumentElement.SelectSingleNode("qualifier").InnerText
                Format.DelimiterFormat = doc.DocumentElement.SelectSingleNode("delimiter-fixed").Attributes("delimiterformat").Value
                ' True means delimited output, and the stored delimiter type is used. False means
                ' fixed-width output, and the stored type is replaced by DelimType.Fixed.
                If Format.DelimiterFormat Then
                    Format.DelimType = doc.DocumentElement.SelectSingleNode("delimiter-fixed").InnerText
                Else
                    Format.DelimType = DelimType.Fixed
                End If
                Format.Delimiter = doc.DocumentElement.SelectSingleNode("delimiter-fixed").Attributes("delimiter").Value
                y = doc.DocumentElement.SelectSingleNode("join")
                Format.JoinType = doc.DocumentElement.SelectSingleNode("join").InnerText
                Format.JoinDelimiter = doc.DocumentElement.SelectSingleNode("join").Attributes("joindelimiter").Value
                y = doc.DocumentElement.SelectSingleNode("scoreformat")
                ' The scoreformat codes match those of the text format's seventh line. Flags are
                ' only switched on here, never off.
                Select Case Val(y.InnerText)
                    Case 1
                        Format.IncludePercent = True
                    Case 2
                        Format.IncludeLetter = True
                    Case 3
                        Format.IncludePoints = True
                    Case 4
                        Format.IncludePercent = True
                        Format.IncludeLetter = True
                        Format.IncludePoints = True
                    Case 5
                        Format.IncludePercent = True
                        Format.IncludeLetter = True
                    Case 6
                        Format.IncludeLetter = True
                        Format.IncludePoints = True
                    Case 7
                        Format.IncludePercent = True
                        Format.IncludePoints = True
                    Case Else
                        invalidScheme = True
                End Select
                ' All five grade bounds must be numbers before any of them is applied. If one
                ' fails, the Scale keeps all its previous bounds.
                If IsNumeric(y.GetAttribute("alow")) And IsNumeric(y.GetAttribute("blow")) And IsNumeric(y.GetAttribute("clow")) And IsNumeric(y.GetAttribute("dlow")) And IsNumeric(y.GetAttribute("max")) Then
                    Scale.ALow = y.GetAttribute("alow")
                    Scale.BLow = y.GetAttribute("blow")
                    Scale.CLow = y.GetAttribute("clow")
                    Scale.DLow = y.GetAttribute("dlow")
                    Scale.Max = y.GetAttribute("max")
                Else
                    invalidScheme = True
                End If
                ' The XML reader finishes every section before reporting, so several problems
                ' produce one message. Settings from the valid sections have already been applied
                ' by then.
                If invalidScheme Then
                    MsgBox(TPLanguage.DISPLAYTEXT("InvalidScheme"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                Else
                    SchemeLoaded = True
                End If
            Catch ex As Exception
                ' This call runs inside the Catch block, so if the file cannot be opened, the
                ' exception leaves LoadScheme.
                reader = File.OpenText(path)
                Try
                Is2003Scheme = True

                For i = 1 To 19
                    PartChecked(i) = 0
                Next

                ' Each pass reads one line and chooses its meaning by the records counter. In most
                ' cases, the first bad field ends the loop through Exit Do.
                Do
                    str = reader.ReadLine()
                    If str Is Nothing Then
                        Exit Do
                    End If
                    ' A line without any pipe character gives a single field, so UBound(keys) is
                    ' 0.
                    keys = Split(str, "|")
                    DoEvents()
                    Select Case records
                        Case 1
                            If UBound(keys) = 5 Then
                                If IsNumeric(keys(0)) And IsNumeric(keys(1)) And IsNumeric(keys(2)) And IsNumeric(keys(3)) And IsNumeric(keys(4)) Then
                                    Format.Questions = keys(0)
                                    Format.Participants = keys(1)
                                    Format.Responses = keys(2)
                                    Format.Scores = keys(3)
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                                Select Case keys(4)
                                    Case CStr(AnswerDisplayType.ShowAll)
                                        Format.ShowAnswers = True
                                        Format.JustCorrect = False
                                    Case CStr(AnswerDisplayType.ShowCorrectOnly)
                                        Format.ShowAnswers = True
                                        Format.JustCorrect = True
                                    Case CStr(AnswerDisplayType.ShowNone)
                                        Format.ShowAnswers = False
                                    Case Else
                                        invalidScheme = True
                                        Exit Do
                                End Select
                                Format.HorizontalResults = keys(5)

                            Else
                                invalidScheme = True
                                Exit Do
                            End If
                        Case 2
                            For i = 0 To UBound(keys)
                                If IsNumeric(keys(i)) Then
                                    PartChecked(keys(i)) = 1
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                            Next
                        Case 3
                            UseItemOrder = False
                            ReDim ItemOrder(UBound(keys))
                            For i = 0 To UBound(keys)
                                If IsNumeric(keys(i)) Or keys(i) = "Q" Or keys(i) = "A" Or keys(i) = "R" Or keys(i) = "B" Or keys(i) = "J" Or keys(i) = "Sp" Or keys(i) = "Sl" Or keys(i) = "Sv" Then
                                    ItemOrder(i).Name = keys(i)
                                    ItemOrder(i).Index = i
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                            Next
                            UseItemOrder = True
                        Case 4
                            If UBound(keys) = 3 Then
                                If IsNumeric(keys(0)) Then
                                    Format.DelimiterFormat = keys(0)
                                    DoEvents()
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                                Format.Qualifier = keys(1)
                                DoEvents()
                                If IsNumeric(keys(2)) Then
                                    If keys(2) = DelimType.UserDefined Then
                                        boolIncludeQuestions = True
                                    End If
                                    If Format.DelimiterFormat Then
                                        Format.DelimType = keys(2)
                                    Else
                                        Format.DelimType = DelimType.Fixed
                                    End If
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                                If IsNumeric(keys(3)) Then
                                    If keys(3) = JoinType.UserDefined Then
                                        boolParticipantInfo = True
                                    End If
                                    Format.JoinType = keys(3)
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                            Else
                                invalidScheme = True
                                Exit Do
                            End If
                        Case 5
                            Format.Delimiter = str
                        Case 6
                            Format.JoinDelimiter = str
                        Case 7
                            If IsNumeric(str) Then
                                Select Case Val(str)
                                    Case ScoreFormat.Percentage
                                        Format.IncludePercent = True
                                    Case ScoreFormat.Letter
                                        Format.IncludeLetter = True
                                    Case ScoreFormat.Points
                                        Format.IncludePoints = True
                                    Case 4
                                        Format.IncludePercent = True
                                        Format.IncludeLetter = True
                                        Format.IncludePoints = True
                                    Case 5
                                        Format.IncludePercent = True
                                        Format.IncludeLetter = True
                                    Case 6
                                        Format.IncludeLetter = True
                                        Format.IncludePoints = True
                                    Case 7
                                        Format.IncludePercent = True
                                        Format.IncludePoints = True
                                    Case Else
                                        invalidScheme = True
                                End Select
                            Else
                                invalidScheme = True
                                Exit Do
                            End If
                        Case 8
                            If UBound(keys) = 4 Then
                                If IsNumeric(keys(0)) And IsNumeric(keys(1)) And IsNumeric(keys(2)) And IsNumeric(keys(3)) And IsNumeric(keys(4)) Then
                                    Scale.ALow = keys(0)
                                    Scale.BLow = keys(1)
                                    Scale.CLow = keys(2)
                                    Scale.DLow = keys(3)
                                    Scale.Max = keys(4)
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                            Else
                                invalidScheme = True
                                Exit Do
                            End If
                        Case 9
                            If UBound(keys) >= 1 AndAlso IsNumeric(keys(0) & keys(1)) Then
                                Select Case Val(keys(0))
                                    Case CalculationType.UseCI
                                        Format.CalcType = CalculationType.UseCI
                                    Case CalculationType.UsePoints
                                        Format.CalcType = CalculationType.UsePoints
                                    Case Else
                                        invalidScheme = True
                                        Exit Do
                                End Select
                                Format.CalcType = keys(0)
                                If Val(keys(1)) > 0.0# And Val(keys(1)) < 1000000.0# Then
                                    Scale.TotalPoints = keys(1)
                                Else
                                    invalidScheme = True
                                    Exit Do
                                End If
                            Else
                                invalidScheme = True
                                Exit Do
                            End If
                    End Select

                    ' Lines after the ninth match no Case, so they are read and ignored.
                    records += 1
                Loop While str IsNot Nothing
                Finally
                reader.Close()
                End Try
                If invalidScheme Then
                    MsgBox(TPLanguage.DISPLAYTEXT("InvalidScheme"), MsgBoxStyle.Exclamation, "DraleZa AnyWhere")
                Else
                    SchemeLoaded = True
                End If
            End Try
        End Sub

        ''' <summary>
        ''' DataChanged is set only by this method and MakeClean in this code.
        ''' </summary>
        Sub MakeDirty()
            DataChanged = True
        End Sub

        Sub MakeClean()
            DataChanged = False
        End Sub
    End Structure

End Class
