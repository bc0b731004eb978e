''' <summary>
''' The rest of ControlModule: the open question list and its editor.
''' </summary>
Partial Module ControlModule

    ''' <summary>
    ''' The question list open on the showbar. Nothing when no list is open.
    ''' </summary>
    Public m_oTest As TPSessionLibrary.TPSession
    ''' <summary>
    ''' The question editor while it is open.
    ''' </summary>
    Public m_ofrmQuestionEditor As frmQuestionEditor

End Module
