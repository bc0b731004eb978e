Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports SyraTix.Globalization

' The question editor's answer list, and the decoder of the built-in standards data files.
Public Class AnswerViewTests

    <Fact>
    Public Sub MovingARowDownSwapsTextAndValueWithTheNextAndReportsTheSwitch()
        Using oForm As New Form
            Dim oView As New SyraTix.AnswerView With {.Dock = DockStyle.Fill}
            oForm.Controls.Add(oView)
            ' The form is shown so the view's row controls are created before rows are added.
            oForm.Show()
            oView.AddItem("first", TPLanguage.DISPLAYTEXT("Correct"))
            oView.AddItem("second", "3")
            Dim oSwitched As New List(Of Integer)
            ' Records the two indexes each switch reports.
            AddHandler oView.AnswerViewItemsSwitched, Sub(i1, i2) oSwitched.AddRange({i1, i2})

            ' Find searches nested controls, reaching the first row's down button.
            CType(oView.Items(0).Controls.Find("btnDown", True)(0), Button).PerformClick()

            Assert.Equal({0, 1}, oSwitched)
            Assert.Equal("second", oView.Items(0).AnswerText)
            Assert.Equal("3", oView.Items(0).cboAnsValue.Text)
            Assert.Equal("first", oView.Items(1).AnswerText)
            Assert.Equal(TPLanguage.DISPLAYTEXT("Correct"), oView.Items(1).cboAnsValue.Text)
        End Using
    End Sub

    <Fact>
    Public Sub DESEncryptionDecryptsBase64OfDESEncryptedUTF8()
        Dim bKey As Byte() = {1, 35, 69, 103, 137, 171, 205, 239}
        Dim bIV As Byte() = {18, 52, 86, 120, 144, 171, 205, 239}
        Dim bPlain As Byte() = Text.Encoding.UTF8.GetBytes("Number sense – 5.NBT.1")
        ' The cipher text comes straight from the framework's DES provider, so DESEncryption is
        ' checked against an encryption it did not make; the en dash makes the text non-ASCII,
        ' which UTF-8 must carry through.
        Dim bCipher As Byte() = New DESCryptoServiceProvider().CreateEncryptor(bKey, bIV).TransformFinalBlock(bPlain, 0, bPlain.Length)

        Assert.Equal("Number sense – 5.NBT.1", New SyraTix.DESEncryption(bKey, bIV).Decrypt(Convert.ToBase64String(bCipher)))
    End Sub

End Class
