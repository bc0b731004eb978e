' Question type that records a running 1 to 5 rating over time, one character per time slot, and
' turns it into a per-slot average. AddResponse writes each vote into the slot for the current
' elapsed period. CalcResults averages every participant's latest vote per slot into Results. Load
' and Save carry the results and slot length through an m2mdata element inside the responses
' element. Once results are loaded from XML, bLoaded stops them from being recalculated from raw
' responses.
Imports System.Xml

Namespace TPSessionLibrary
Public Class M2MQuestion
    Inherits TPQuestion

    Public Sub New(ByVal oParent As TPSession)
        MyBase.New(oParent)
    End Sub

    Public Overrides ReadOnly Property TPQuestionType() As SyraTix.TPSessionLibrary.eQuestionType
        Get
            Return eQuestionType.M2M
        End Get
    End Property
    Public Overloads Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TPParticipant)) As TPResults
        Return Nothing
    End Function
    Public Overloads Overrides Function GetResults() As TPResults
        Return Nothing
    End Function
    ''' <summary>
    ''' Results loaded from XML are returned as stored. Otherwise any slots not yet computed are
    ''' worked out from the recorded votes first.
    ''' </summary>
    Public Function GetM2MResults() As List(Of Double)
        If bLoaded Then
            Return Results
        End If
        Call CalcResults()
        Return Results
    End Function
    Public Overrides Function Score(ByVal Response As TPResponse) As Double
        Return 0
    End Function
    Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
        Asked = True
        DeviceID = LTrimZeros(DeviceID)
        If Not "12345".Contains(Response) Then Return Nothing
        ' The slot index is the time elapsed since StartTime divided by Period in milliseconds,
        ' rounded down. With Period 1000, a vote 4,500 ms after start lands in slot 4.
        Dim nPeriod As Integer = (DateAndTime.Now - StartTime).TotalMilliseconds \ Period
        ' Too lates, results already sent to participants
        If nPeriod >= MaxPeriods Then Return Nothing
        Dim oResponse As TPResponse
        If oResponses.ContainsKey(DeviceID) Then
            oResponse = oResponses(DeviceID)
            ' Mid counts from 1, so slot n is character n+1. A second vote in the same slot
            ' replaces the first.
            Mid(oResponse.Response, nPeriod + 1, 1) = Response
            oResponse.Time = TimeStamp
            Return oResponse
        End If
        If Not Parent.ParticipantList.oParticipantLookup.ContainsKey(DeviceID) Then
            If Parent.AcceptNewDevices Then Parent.ParticipantList.InternalAddParticipant(DeviceID) : Else : Return Nothing
        End If
        oResponse = New TPResponse
        oResponse.Participant = Parent.ParticipantList.Participants(DeviceID)
        oResponse.Question = Me
        ' A new response starts as MaxPeriods spaces, one per slot. A space means no vote in that
        ' slot.
        oResponse.Response = Space(MaxPeriods)
        Mid(oResponse.Response, nPeriod + 1, 1) = Response
        oResponse.Participant.oResponses.Add(Key, oResponse)
        oResponse.Time = TimeStamp
        oResponses.Add(DeviceID, oResponse)
        Return oResponse
    End Function
    ''' <summary>
    ''' Slot length in milliseconds. Load sets it from the saved denominator times 100.
    ''' </summary>
    Public Period As Integer = 1000
    Public MaxPeriods As Integer = 120
    Private Sub CalcResults()
        Dim nPeriod As Integer
        ' Computes only the slots not yet in Results. Repeated calls therefore extend the list up
        ' to the number of whole Periods between StartTime and EndTime.
        While Results.Count < (EndTime - StartTime).TotalMilliseconds \ Period
            nPeriod = Results.Count
            For Each oResponse As TPResponse In oResponses.Values
                If oResponse.Response.Length > nPeriod AndAlso oResponse.Response.Chars(nPeriod) <> " "c Then
                    ' oLastResponses persists across slots, so a participant who skips a slot
                    ' keeps counting with their last vote.
                    If oLastResponses.ContainsKey(oResponse.Participant.DeviceID) Then
                        oLastResponses(oResponse.Participant.DeviceID) = Val(oResponse.Response.Chars(nPeriod))
                    Else
                        oLastResponses.Add(oResponse.Participant.DeviceID, Val(oResponse.Response.Chars(nPeriod)))
                    End If
                End If
            Next
            Dim nTotal As Integer = 0
            For Each nValue As Integer In oLastResponses.Values
                nTotal += nValue
            Next
            ' Before anyone has voted, the slot average is 0.
            If oLastResponses.Count = 0 Then
                Results.Add(0)
            Else
                ' Subtracting 3 centres the 1 to 5 scale on zero. Latest votes of 5, 4 and 1 give
                ' 10/3 − 3 = 0.33.
                Results.Add(Math.Round((nTotal / oLastResponses.Count) - 3, 2, MidpointRounding.AwayFromZero))
            End If
        End While
    End Sub

    Public Results As New List(Of Double)
    Private oLastResponses As New Dictionary(Of String, Integer)
    Private bLoaded As Boolean = False
    Public Overrides Sub Load(ByVal oNode As System.Xml.XmlNode)
        For Each oAttr As XmlNode In oNode.Attributes
            LoadAttribute(oAttr)
        Next
        For Each oItem As XmlNode In oNode.ChildNodes
            Select Case LCase(oItem.Name)
                Case "responses"
                    EndTime = DateTime.FromBinary(CLng(oItem.Attributes("endtime").Value))
                    StartTime = DateTime.FromBinary(CLng(oItem.Attributes("starttime").Value))
                    For Each oElement As XmlElement In oItem.ChildNodes
                        If oElement.Name = "m2mdata" Then
                            ' The saved denominator is in 100 ms units, so a value of 10 restores
                            ' a Period of 1000.
                            Period = CDbl(oElement.GetAttribute("denominator")) * 100
                            ' Save writes a tab before every value and Trim removes only spaces,
                            ' so the split yields a leading empty item. IsNumeric filters that
                            ' item out.
                            Dim sData() As String = Split(Trim(oElement.InnerText), vbTab)
                            Results.Clear()
                            For Each sREsult As String In sData
                                If IsNumeric(sREsult) Then
                                    Results.Add(CDbl(sREsult))
                                End If
                            Next
                            bLoaded = True
                        End If
                    Next
                Case Else
                    LoadChild(oItem)
            End Select
        Next
    End Sub
    Public Overrides Sub Save(ByVal oNode As System.Xml.XmlElement)
        Dim sData As String = ""
        Call MyBase.Save(oNode)
        ' Expects the base Save to have written a responses element. This local name hides the
        ' inherited response collection inside this method.
        Dim oResponses As XmlElement = CType(oNode.GetElementsByTagName("responses").Item(0), Global.System.Xml.XmlElement)
        Dim oM2MData As System.Xml.XmlElement = oNode.OwnerDocument.CreateElement("m2mdata")
        oResponses.AppendChild(oM2MData)
        ' counter holds the duration and denominator holds the slot length, both in 100 ms units.
        oM2MData.SetAttribute("counter", CStr(CLng((EndTime - StartTime).TotalMilliseconds \ 100)))
        oM2MData.SetAttribute("denominator", CStr(Period \ 100))
        ' Unless the results came from XML, they are computed here first, so the saved list covers
        ' every completed slot.
        If Not bLoaded Then Call CalcResults()
        For Each nResults As Double In Results
            sData = sData & vbTab & CStr(nResults)
        Next
        oM2MData.InnerText = sData
    End Sub
End Class
End Namespace
