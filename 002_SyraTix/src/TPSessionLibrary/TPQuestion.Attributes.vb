Namespace TPSessionLibrary

    Partial Public MustInherit Class TPQuestion

        ''' <summary>
        ''' Reads one attribute written by SaveAttributes. Any other attribute is kept in
        ''' UnknownAttributes and written back on save.
        ''' </summary>
        Protected Sub LoadAttribute(ByVal oAttribute As Xml.XmlNode)
            ' Attribute names are matched in lower case, so "SlideID" and "slideid" both load;
            ' UnknownAttributes keeps the name as written.
            Select Case LCase(oAttribute.Name)
                Case "slideid"
                    ' New Guid throws on text that is not a GUID, and nothing here catches it, so
                    ' the exception reaches the caller.
                    SlideID = New Guid(oAttribute.Value)
                Case "id"
                    GUID = New Guid(oAttribute.Value)
                Case "order"
                    Order = CInt(oAttribute.Value)
                Case "multiresponse"
                    ' The multiresponse attribute holds an integer that becomes ResponseLength.
                    ResponseLength = CInt(oAttribute.Value)
                Case "zerobased"
                    ' A true value selects zero-based bullets; any other value selects normal
                    ' ones.
                    If ReadBoolean(oAttribute.Value) Then BulletStyle = eBulletStyle.Zero Else BulletStyle = eBulletStyle.Normal
                Case "anonymous"
                    Anonymous = ReadBoolean(oAttribute.Value)
                Case "cvalue"
                    ' CDbl reads the number in the current culture.
                    ScoringInfo.Correct = CDbl(oAttribute.Value)
                Case "ivalue"
                    ScoringInfo.Incorrect = CDbl(oAttribute.Value)
                Case "speed"
                    ScoringInfo.SpeedScoring = ReadBoolean(oAttribute.Value)
                Case "demo"
                    Demo = ReadBoolean(oAttribute.Value)
                Case "team"
                    Team = ReadBoolean(oAttribute.Value)
                Case "picture"
                    Picture = ReadBoolean(oAttribute.Value)
                Case "priorityranking"
                    PriorityRanking = ReadBoolean(oAttribute.Value)
                ' These three set nothing here and stay out of UnknownAttributes, so they are not
                ' written twice on save.
                Case "type", "value", "numericresponse"
                    ' Written from the question's class on save.
                Case Else
                    ' Stored under the original spelling of the name, not the lower-cased one used
                    ' for matching.
                    UnknownAttributes(oAttribute.Name) = oAttribute.Value
            End Select
        End Sub

    End Class

End Namespace
