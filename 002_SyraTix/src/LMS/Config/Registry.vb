Imports SyraTix.Globalization

Namespace LMS.Config

    ''' <summary>
    ''' The adapter for each management system, looked up by the descriptor's Name.
    ''' </summary>
    Public Class Registry
        ''' <summary>
        ''' Holds the names offered in the wizard's system list, in this order. Each entry matches
        ''' one Case in getLMSService, so a new system has to be added in both places.
        ''' </summary>
        Public Shared ReadOnly Systems() As String = {TPLanguage.BBNAME, "TTRoster", TPLanguage.PERFNAME, TPLanguage.SAKAINAME, TPLanguage.WCTNAME}

        ''' <summary>
        ''' A new adapter is created on every call, so state kept inside an adapter, such as its web
        ''' service proxy, is not shared between lookups. A name that matches no Case falls through
        ''' to the exception below.
        ''' </summary>
        Public Shared Function getLMSService(ByVal lms As ILMSDescriptor) As ILMSServiceAdapter
            Select Case lms.Name
                Case TPLanguage.BBNAME
                    Return New Services.Blackboard.BlackboardServiceAdapter
                Case "TTRoster"
                    Return New Services.TTRoster.TTRosterServiceAdapter
                Case TPLanguage.PERFNAME
                    Return New Services.PerformanceMatters.PMServiceAdapter
                Case TPLanguage.SAKAINAME
                    Return New Services.Sakai.SakaiServiceAdapter
                Case TPLanguage.WCTNAME
                    Return New Services.WebCT.WebCT_6Vista.WebCT_6V_ServiceAdapter
            End Select
            Throw New LMSException(Messages.getMessage("LMSServices-LmsNotFound", lms.Name), LMSException.Type.LMSGeneral)
        End Function
    End Class

End Namespace
