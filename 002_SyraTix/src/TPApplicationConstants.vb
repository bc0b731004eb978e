Namespace TPApplicationConstants
Public Module ApplicationConstants
    ''' <summary>
    ''' A Const needs TPAWNAME to be a compile-time constant.
    ''' </summary>
    Public Const APP_TITLE As String = Globalization.TPLanguage.TPAWNAME
End Module
End Namespace
