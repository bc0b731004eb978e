Imports System.Text
Imports System.Xml

Namespace TPSessionLibrary

    Public Class TPParticipant
        ''' <summary>
        ''' Reference to the TPParticipantList that contains the TPParticipant
        ''' </summary>
        ''' <remarks></remarks>
        Public Parent As TPParticipantList
        ''' <summary>
        ''' Automatically assigned Index that can be used for anonymous names
        ''' </summary>
        ''' <remarks></remarks>
        Public AnonymousName As String 'Generated Name for participants that do not have a DeviceID assigned

        ''' <summary>
        ''' Indicates that the current participant was loaded from a Participants.xml file
        ''' </summary>
        ''' <remarks></remarks>
        Friend bFromParticipantFile As Boolean = False 'Indicates that the current participant was loaded from a Participants.xml file
        ''' <summary>
        '''Stored DeviceID for the participant
        ''' </summary>
        ''' <remarks></remarks>
        Friend sDeviceID As String
        Friend bUnassignedAnonymous As Boolean = False
        Friend sFirstName As String = ""
        Friend sLastName As String = ""
        Friend sUserInfo As String = ""
        ''' <summary>
        ''' Score is equal to the total points earned by the participant from all sources (Initial Score, Graded Questions and Admin-Overrides)
        ''' </summary>
        ''' <remarks></remarks>
        Friend Score As Double = 0
        ''' <summary>
        ''' User-defined wager for current question
        ''' </summary>
        ''' <remarks></remarks>
        Friend Wager As Double = 0
        ''' <summary>
        ''' This pair works together: dOverridePoints is used only while bOverridePoints is set.
        ''' </summary>
        Private dOverridePoints As Double = 0
        Private bOverridePoints As Boolean = False

        Friend bValid As Boolean = True
        ' Boolean to determine current participant is using a valid responder
        ' This can be false if two participants have the same ResponderID
        ' <B>and one of them has received a PollReset response</B>
        ' (this clears the 2nd underlying ResponderID and the resetting ResponderID is now only assigned
        ' to the most recently registered participant

        Friend oResponses As New Dictionary(Of String, TPResponse)
        ' Lookup of all responses - indexed by QuestionDoc.CacheKey_Pres (Presentation, Slide, Question)

        Friend oHeaders As New SortedList(Of String, String)
        ' Lookup of built-in and custom headers for this participant

#Region "Methods"

        ''' <summary>
        ''' Only succeeds when this participant has no DeviceID yet and the trimmed ID is in neither
        ''' parent table. On success the ID goes into both tables with a count of 1. Otherwise
        ''' nothing changes and False is returned.
        ''' </summary>
        Public Function AssignDeviceID(ByVal sNewDeviceID As String) As Boolean
            ' The ID is run through LTrimZeros, the same form Remove, Load and the lookup tables
            ' use.
            sNewDeviceID = LTrimZeros(sNewDeviceID)
            If sDeviceID Is Nothing OrElse sDeviceID = "" Then
                ' Make sure the new ID does not conflict with any already registered players
                If Parent.oParticipantLookup.ContainsKey(sNewDeviceID) OrElse Parent.oExistingDeviceIDCounts.ContainsKey(sNewDeviceID) Then
                    Return False
                Else
                    sDeviceID = sNewDeviceID
                    Parent.oParticipantLookup.Add(sNewDeviceID, Me)
                    Parent.oExistingDeviceIDCounts.Add(sNewDeviceID, 1)
                    Return True
                End If
            End If

            Return False
        End Function

        ''' <summary>
        ''' Returns False, and changes nothing, when there is no DeviceID or the trimmed ID is not
        ''' in the participant lookup.
        ''' </summary>
        Public Function RemoveDeviceID() As Boolean
            If sDeviceID Is Nothing OrElse sDeviceID = "" Then
                Return False
            Else
                sDeviceID = LTrimZeros(sDeviceID)
                If Parent.oParticipantLookup.ContainsKey(sDeviceID) Then
                    Parent.oParticipantLookup.Remove(sDeviceID)
                    Parent.oExistingDeviceIDCounts.Remove(sDeviceID)
                    sDeviceID = ""
                    Return True
                Else
                    Return False
                End If
            End If
        End Function

#End Region

#Region "Properties"

        ''' <summary>
        ''' Returns the DeviceID of the current participant (based on the file from which the participant was loaded).
        ''' This DeviceID may or may not be formated to 6 characters.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property DeviceID() As String
            Get
                Return sDeviceID
            End Get
        End Property

        ''' <summary>
        ''' Returns the DeviceID of the current participant formated to have at least six characters.
        ''' This is accomplished by adding 0s to left of the DeviceID until the length is 6.
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property FormatedDeviceID() As String
            Get
                ' IDs already six or more characters are returned unchanged. "42" becomes
                ' "000042".
                If sDeviceID.Length >= 6 Then
                    Return sDeviceID
                Else
                    Return sDeviceID.PadLeft(6, "0"c)
                End If
            End Get
        End Property


        ''' <summary>
        ''' Returns the First Name for the current participant
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Property FirstName() As String
            Get
                Return Header("First Name")
            End Get
            Set(ByVal Value As String)
                Header("First Name") = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the Last Name for the current participant
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        Property LastName() As String
            Get
                Return Header("Last Name")
            End Get
            Set(ByVal Value As String)
                Header("Last Name") = Value
            End Set
        End Property

        Property Userinfo() As String
            Get
                Return Header("User ID")
            End Get
            Set(ByVal Value As String)
                Header("User ID") = Value
            End Set
        End Property

        ''' <summary>
        ''' Percent of questions answered correctly for graded questions presented so far (or in the entire session if no question has been activated)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property PercentCorrect() As Double
            Get
                ' Only graded questions count. The result is a fraction, not a percent: 3 correct
                ' out of 4 graded gives 0.75.
                Dim Valid As Integer = 0
                Dim Correct As Integer = 0

                For Each oResponse As TPResponse In Responses
                    If oResponse.Question.IsGraded Then
                        Valid += 1
                        If oResponse.State = eValueType.Correct Then Correct += 1
                    End If
                Next

                ' Returning 0 when nothing is correct also avoids dividing by zero when no graded
                ' response exists.
                If Correct = 0 Then Return 0 Else Return Correct / Valid

            End Get
        End Property

        ''' <summary>
        ''' Number of questions answered correctly for graded questions presented so far (or in the entire session if no question has been activated)
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property TotalCorrect() As Integer
            Get
                Dim correct As Integer
                For Each oResponse As TPResponse In Responses
                    If oResponse.Question.IsGraded AndAlso oResponse.State = eValueType.Correct Then correct += 1
                Next
                Return correct
            End Get
        End Property

        ''' <summary>
        ''' Returns the override points for this participant if they have been set;
        ''' Otherwise returns the actual score
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property Points() As Double
            Get
                ' The override flag decides which value is reported. Score itself is left
                ' unchanged by overrides.
                If bOverridePoints Then Return dOverridePoints Else Return Score
            End Get
        End Property

        ''' <summary>
        ''' Clears any previous overridden points
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearOverridePoints()
            bOverridePoints = False
            dOverridePoints = 0
        End Sub

        ''' <summary>
        ''' Sets the override points and sets a flag to indicate that overriden points are being used
        ''' </summary>
        ''' <remarks></remarks>
        Property OverridePoints() As Double
            Get
                Return dOverridePoints
            End Get
            Set(ByVal value As Double)
                bOverridePoints = True
                dOverridePoints = value
            End Set
        End Property

        ''' <summary>
        ''' Recalculates the total points from initial scores (if used) and all graded questions
        ''' </summary>
        ''' <returns>Returns the newly calculated score</returns>
        ''' <remarks></remarks>
        Public Function CalculatePoints() As Double
            ' Score is rebuilt from scratch each time rather than added to. With Initial Points
            ' "5" and response points 2 and 3, Score becomes 10.
            Dim Resp As TPResponse
            Dim sInitialPoints As String = Header("Initial Points")
            ' An empty or non-numeric Initial Points header counts as 0.
            If IsNumeric(sInitialPoints) Then Score = CType(Header("Initial Points"), Double) Else Score = 0

            For Each Resp In Responses
                Score += Resp.Points
            Next

            Return Score
        End Function

#End Region

        ''' <summary>
        ''' Returns a boolean flag to indicate if the current user's ResponderID is valid
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property Valid() As Boolean
            Get
                Return bValid
            End Get
        End Property


#Region "Lists"

#Region "Participants"


#Region "Methods"

        ''' <summary>
        ''' Remove current participant from the membership list
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Remove()
            ' Responses are cleared before the participant leaves the list, while Parent is still
            ' usable.
            Me.ClearResponses()
            Parent.oParticipants.Remove(Me)
            Parent.oParticipantLookup.Remove(Me.sDeviceID)
            Dim oOther As TPParticipant
            ' The count tracks how many participants share this DeviceID. At 0 the key is dropped.
            ' At 1 the one remaining holder is marked valid again and takes over the lookup entry.
            If Parent.oExistingDeviceIDCounts.ContainsKey(sDeviceID) Then
                With Parent.oExistingDeviceIDCounts
                    .Item(sDeviceID) -= 1
                    Select Case .Item(sDeviceID)
                        Case 0
                            Parent.oExistingDeviceIDCounts.Remove(sDeviceID)
                        Case 1
                            'Check to see if only one participant is left with the resetting ID
                            'If so - set the bValid flag to true
                            For Each oOther In Parent.oParticipants
                                If oOther.DeviceID = Me.sDeviceID Then
                                    oOther.bValid = True
                                    Parent.oParticipantLookup.Add(LTrimZeros(Me.sDeviceID), oOther)
                                    Exit Sub
                                End If
                            Next
                    End Select
                End With
            End If
        End Sub


#End Region

#Region "Responses"

#Region "Methods"

        ''' <summary>
        ''' Removes all of the current participant's responses
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ClearResponses()
            ' The values are copied into a separate list first, so each response's Remove call can
            ' change oResponses without breaking the enumeration.
            Dim oList As New List(Of TPResponse)
            For Each Resp As TPResponse In oResponses.Values
                oList.Add(Resp)
            Next

            Do Until oList.Count = 0
                oList(0).Remove()
                oList.RemoveAt(0)
            Loop
        End Sub

#End Region

#Region "Properties"


        ''' <summary>
        ''' Returns reference to the current participant's response to the current question
        ''' </summary>
        ''' <value></value>
        ''' <remarks>
        ''' If no question is active - the function always returns Nothing.
        ''' </remarks>
        ReadOnly Property CurrentResponse() As TPResponse
            Get
                ' Returns Nothing when there is no session or no active question.
                If Parent.oSession Is Nothing OrElse Parent.oSession.CurrentQuestion Is Nothing Then
                    Return Nothing
                Else
                    Return Me(Parent.oSession.CurrentQuestion.Key)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns enumerable (for each loop) to the current participant's response list
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property Responses() As IEnumerable(Of TPResponse)
            Get
                Return Me.oResponses.Values
            End Get
        End Property


        ''' <summary>
        ''' Returns the Response for the specified question.
        ''' </summary>
        ''' <param name="Key">Key of the question to be searched</param>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property Responses(ByVal Key As Integer) As TPResponse
            Get
                If oResponses.ContainsKey(Key) Then Return oResponses(Key) Else Return Nothing
            End Get
        End Property

        Default ReadOnly Property Item(ByVal Key As Integer) As TPResponse
            Get
                Return Responses(Key)
            End Get
        End Property

        ''' <summary>
        ''' Count of responses for the current participant
        ''' </summary>
        ''' <value></value>
        ''' <remarks></remarks>
        ReadOnly Property ResponseCount() As Integer
            Get
                Return Me.oResponses.Count
            End Get
        End Property

        ''' <summary>
        ''' Number of questions the participant has answered
        ''' </summary>
        ReadOnly Property AnswerCount() As Integer
            Get
                Return Me.oResponses.Count
            End Get
        End Property


#End Region

#End Region

#End Region

#End Region

#Region "Save/Load"

        ''' <summary>
        ''' Writes every list header except "Device ID", which goes in the "id" attribute. Standard
        ''' fields use the element name from GetFieldName. Custom fields keep their header name in a
        ''' "name" attribute.
        ''' </summary>
        Public Sub Save(ByVal oPart As XmlElement)
            oPart.SetAttribute("id", DeviceID)
            Dim tpField As TPStandardHeaders
            Dim oField As XmlElement
            For Each Header As TPParticipantHeader In Parent.oHeaders
                If Not Header.Name = "Device ID" Then
                    tpField = LookupFieldText(Header.Name)
                    If tpField = TPStandardHeaders.Custom Then
                        If Not Header.bGroup Then
                            oField = oPart.OwnerDocument.CreateElement("custom")
                            oField.SetAttribute("name", Header.Name)
                            oField.InnerText = Me.Header(Header.Name)
                            oPart.AppendChild(oField)
                        Else
                            oField = oPart.OwnerDocument.CreateElement("group")
                            oField.SetAttribute("name", Header.Name)
                            oField.InnerText = Me.Header(Header.Name)
                            ' Group membership is written only when the value is "TRUE" in any
                            ' letter case. A group left out of the file reads back as "" after
                            ' Load.
                            If UCase(oField.InnerText) = "TRUE" Then
                                oPart.AppendChild(oField)
                            End If
                        End If
                    Else
                        oField = oPart.OwnerDocument.CreateElement(GetFieldName(tpField))
                        oField.InnerText = Me.Header(Header.Name)
                        oPart.AppendChild(oField)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Writes the same elements as Save, but as text appended to sbData.
        ''' </summary>
        Public Sub SaveBackup(ByRef sbData As StringBuilder)

            sbData.Append("<participant")
            AttributeString(sbData, "id", DeviceID)
            sbData.AppendLine(">")
            Dim tpField As TPStandardHeaders

            For Each Header As TPParticipantHeader In Parent.oHeaders
                If Not Header.Name = "Device ID" Then
                    tpField = LookupFieldText(Header.Name)
                    If tpField = TPStandardHeaders.Custom Then
                        If Not Header.bGroup Then
                            sbData.Append("<custom")
                            AttributeString(sbData, "name", Header.Name)
                            sbData.Append(">")
                            sbData.Append(System.Security.SecurityElement.Escape(Me.Header(Header.Name)))
                            sbData.AppendLine("</custom>")
                        Else
                            ' The same rule as Save: only groups whose value is "TRUE" in any case
                            ' are written.
                            If Me.Header(Header.Name).ToUpper = "TRUE" Then
                                sbData.Append("<group")
                                AttributeString(sbData, "name", Header.Name)
                                sbData.Append(">")
                                sbData.Append(Me.Header(Header.Name))
                                sbData.AppendLine("</group>")
                            End If
                        End If
                    Else
                        sbData.Append("<")
                        sbData.Append(GetFieldName(tpField))
                        sbData.Append(">")
                        sbData.Append(System.Security.SecurityElement.Escape(Me.Header(Header.Name)))
                        sbData.Append("</")
                        sbData.Append(GetFieldName(tpField))
                        sbData.AppendLine(">")
                    End If

                End If
            Next
            sbData.AppendLine("</participant>")
        End Sub

        ''' <summary>
        ''' Rebuilds the participant from a participant element: the "id" attribute becomes the
        ''' DeviceID, and each child element becomes one header value. The DeviceID is stored
        ''' directly and is not entered into the parent's lookup tables here.
        ''' </summary>
        Public Function Load(ByVal oPart As XmlElement) As Boolean
            If oPart.HasAttribute("id") Then
                Me.sDeviceID = LTrimZeros(oPart.Attributes("id").Value)
            Else
                Me.sDeviceID = ""
            End If
            For Each oField As XmlNode In oPart.ChildNodes
                Select Case oField.Name
                    Case "custom"
                        Me.Header(oField.Attributes("name").Value) = oField.InnerText
                    Case "group"
                        Me.Header(oField.Attributes("name").Value) = oField.InnerText
                    Case "initialpoints"
                        Dim dInitialPoints As Double
                        Try
                            ' Val reads only the leading number, so "12abc" gives 12 and "abc"
                            ' gives 0. The value is then held to the range -10000 to 10000, so
                            ' "25000" is stored as 10000.
                            dInitialPoints = Val(oField.InnerText)
                            If dInitialPoints > 10000 Then
                                dInitialPoints = 10000
                            ElseIf dInitialPoints < -10000 Then
                                dInitialPoints = -10000
                            End If
                        Catch Ex As Exception
                            dInitialPoints = 0
                        End Try
                        Dim iField As Integer = LookupFieldName(oField.Name)
                        ' The clamped number is stored as header text. The Initial Points setter
                        ' then recalculates the score right away.
                        Me.Header(GetFieldText(iField)) = dInitialPoints
                    Case Else
                        Dim iField As Integer = LookupFieldName(oField.Name)
                        Me.Header(GetFieldText(iField)) = oField.InnerText
                End Select
            Next

            ' Score is rebuilt once all headers are read. This also resets Score when the element
            ' has no initialpoints child.
            CalculatePoints()

            Return True
        End Function

#End Region

        ''' <summary>
        ''' Index selects a header from the parent list and is resolved to that header's name.
        ''' Storage always goes through the name-keyed property.
        ''' </summary>
        Public Property Header(ByVal Index As Integer) As String
            Get
                Return Header(Parent(Index).Name)
            End Get
            Set(ByVal value As String)
                Header(Parent(Index).Name) = value
                If Parent(Index).Name = "InitialPoints" Then
                    Me.CalculatePoints()
                End If
            End Set
        End Property

        ''' <summary>
        ''' A missing key reads as "" rather than Nothing. "Device ID" falls back to sDeviceID only
        ''' when no header of that name is stored.
        ''' </summary>
        Public Property Header(ByVal Key As String) As String
            Get
                If Me.oHeaders.ContainsKey(Key) Then
                    Return Me.oHeaders(Key)
                ElseIf Key = "Device ID" Then
                    Return Me.sDeviceID
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                ' Writing "Device ID" sets sDeviceID directly. This does not update the parent's
                ' lookup tables, unlike AssignDeviceID.
                If Key = "Device ID" Then
                    Me.sDeviceID = value
                ElseIf oHeaders.ContainsKey(Key) Then
                    oHeaders(Key) = value
                Else
                    Me.oHeaders.Add(Key, value)
                End If

                ' Any change to Initial Points recalculates Score right away.
                If Key = "Initial Points" Then
                    CalculatePoints()
                End If

            End Set
        End Property


        Friend Sub New(ByVal oParent As TPParticipantList, ByVal DeviceID As String)
            Parent = oParent
            sDeviceID = DeviceID
            ' Each new participant takes the list's next anonymous index, and the counter then
            ' moves on, so indices from one list never repeat.
            AnonymousName = oParent.NextAnonymousIndex
            oParent.NextAnonymousIndex += 1
        End Sub

    End Class

    Friend Class TPUserData
        ''' <summary>
        ''' Stored DeviceID for the participant
        ''' </summary>
        ''' <remarks></remarks>
        Public DeviceID As String
        Public FirstName As String
        Public LastName As String
        Public UserInfo As String
    End Class

End Namespace
