''' <summary>
''' A TreeView that adds style bit &amp;H80 to the base window style when its native handle is
''' created.
''' </summary>
Public Class TreeViewNoTips
    Inherits System.Windows.Forms.TreeView


    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            cp.Style = cp.Style Or &H80
            Return cp
        End Get
    End Property
End Class
