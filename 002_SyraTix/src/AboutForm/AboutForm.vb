Imports SyraTix.Globalization

Namespace AboutForm
''' <summary>
''' The About dialog: the product's name, its version and language, and the capacity the
''' receivers are licensed for.
''' </summary>
Public Module AboutForm

    Public Sub Display()
        Dim sCapacity As String = CStr(ResponseDevices.Capacity)
        If ResponseDevices.Unlimited Then sCapacity = TPLanguage.DISPLAYTEXT("Unlimited")

        DisplayInfo(TPLanguage.TPAWNAME & vbNewLine & vbNewLine & _
            TPLanguage.DISPLAYTEXT("VersionCln", My.Application.Info.Version.ToString) & vbNewLine & _
            TPLanguage.DISPLAYTEXT("LanguageCln", TPSettings.TPAllSettings.TPAppSettings.ApplicationSettings.GetLanguage) & vbNewLine & _
            TPLanguage.DISPLAYTEXT("CapacityCln", sCapacity) & vbNewLine & vbNewLine & _
            TPLanguage.DISPLAYTEXT("Protect"), MsgBoxStyle.OkOnly, TPLanguage.DISPLAYTEXT("TPInfo", TPLanguage.TPAWNAME))
    End Sub

End Module
End Namespace
