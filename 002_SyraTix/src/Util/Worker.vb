' Base for background jobs. A subclass implements Work, and a single BackgroundWorker runs it off
' the calling thread when Start is called. Its progress and completion events are relayed out
' through this class's own events.
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms
Imports System.Threading
Imports System.ComponentModel

Namespace Util
Public MustInherit Class Worker
    ''' <summary>
    ''' Tracked separately from worker.IsBusy; it stays True until OnRunWorkerCompleted and any
    ''' override of it have returned.
    ''' </summary>
    Private busy As Boolean = False

    'Provides default functionality for accomplishing long running tasks in the background
    Protected WithEvents worker As BackgroundWorker = New BackgroundWorker()

    'Abstract method handles actual work that needs to be done
    Protected MustOverride Sub Work()

    Public Sub New()
        worker.WorkerReportsProgress = True
        worker.WorkerSupportsCancellation = True
    End Sub

    Public Sub Start()
        ' Calls made while a run is active or a cancel is pending are ignored silently.
        If worker.IsBusy = False AndAlso worker.CancellationPending = False Then
            worker.RunWorkerAsync()
            busy = True ' work has been initiated - set status
        End If
    End Sub

    Public Sub Cancel()
        ' Only requests cancellation; Work must poll worker.CancellationPending itself in order to
        ' stop.
        If worker.IsBusy AndAlso worker.CancellationPending = False Then
            worker.CancelAsync()
        End If
    End Sub

    Public ReadOnly Property IsBusy() As Boolean
        Get
            Return busy
        End Get
    End Property


    Private Sub OnDoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles worker.DoWork
        Me.Work()
    End Sub

    Public Event WorkCompelted As RunWorkerCompletedEventHandler

    Private Sub OnRunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        ' Subscribers see the completion while IsBusy still reports True.
        OnRunWorkerCompleted(e)
        busy = False 'Work has been completed - set status.
    End Sub

    Protected Overridable Sub OnRunWorkerCompleted(ByVal e As RunWorkerCompletedEventArgs)
        RaiseEvent WorkCompelted(Me, e)
    End Sub

    Public Event ProgressChanged As ProgressChangedEventHandler

    Private Sub OnProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles worker.ProgressChanged
        OnProgressChanged(e)
    End Sub

    Protected Overridable Sub OnProgressChanged(ByVal e As ProgressChangedEventArgs)
        RaiseEvent ProgressChanged(Me, e)
    End Sub

End Class
End Namespace
