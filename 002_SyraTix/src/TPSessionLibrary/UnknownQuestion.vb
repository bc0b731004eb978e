' Keeps a question of unrecognised type as its raw XML so a session can load and save it without
' loss; it gives no results, scores zero, and only marks itself asked.
Namespace TPSessionLibrary

Public Class UnknownQuestion
	Inherits TPQuestion

	Private oData As System.Xml.XmlNode

	Public Sub New(ByVal oParent As TPSession)
		MyBase.New(oParent)
	End Sub

	Public Overrides ReadOnly Property TPQuestionType() As eQuestionType
		Get
			Return eQuestionType.Unknown
		End Get
	End Property
    Public Overrides Function GetResults(ByVal oList As System.Collections.Generic.ICollection(Of TPParticipant)) As TPResults
        Return Nothing
    End Function
	Public Overrides Function GetResults() As TPResults
		Return Nothing
	End Function

	Public Overrides Function Score(ByVal Response As TPResponse) As Double
		Return 0
	End Function

	Public Overrides Sub Load(ByVal oNode As System.Xml.XmlNode)
		oData = oNode
	End Sub

	Public Overrides Sub Save(ByVal oNode As System.Xml.XmlElement)
		' Swaps the caller's new element for a deep copy of the stored node, imported so it may
		' come from another XmlDocument; the copy lands last among the parent's children.
		oNode.ParentNode.AppendChild(oNode.OwnerDocument.ImportNode(oData, True))
		oNode.ParentNode.RemoveChild(oNode)
	End Sub

	Public Overrides Function AddResponse(ByVal DeviceID As String, ByVal Response As String, ByVal TimeStamp As Date) As TPResponse
		Me.Asked = True
	End Function
End Class
End Namespace
