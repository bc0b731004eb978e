Namespace Animation

    ''' <summary>
    ''' Steps an AnimatedProperty from startValue to endValue over duration milliseconds on the UI
    ''' thread, and raises animationStopped when it comes to rest. Stop with ReverseOnStop runs it
    ''' back to startValue first.
    ''' </summary>
    Public Class Animator

        Public ReverseOnStop As Boolean = False
        Public finished As Boolean = True

        Public Event animationStopped()

        Private m_Property As [Property].AnimatedProperty
        Private m_StartValue As Object
        Private m_EndValue As Object
        Private m_Duration As Integer
        ' 0 at startValue, 1 at endValue; direction is +1 forwards and -1 when reversing.
        Private m_Progress As Double = 0
        Private m_Direction As Integer = 1
        Private m_LastTick As DateTime
        Private WithEvents m_Timer As New System.Windows.Forms.Timer

        Public Sub New(ByVal animatedProperty As [Property].AnimatedProperty, ByVal startValue As Object, ByVal endValue As Object, ByVal duration As Integer)
            m_Property = animatedProperty
            m_StartValue = startValue
            m_EndValue = endValue
            m_Duration = duration
            m_Timer.Interval = 15
        End Sub

        ''' <summary>
        ''' Runs towards endValue from wherever the animation stands.
        ''' </summary>
        Public Sub Start()
            Run(1)
        End Sub

        Public Sub [Stop]()
            If ReverseOnStop Then
                Run(-1)
            Else
                m_Timer.Stop()
                finished = True
                RaiseEvent animationStopped()
            End If
        End Sub

        Private Sub Run(ByVal direction As Integer)
            m_Direction = direction
            m_LastTick = DateTime.Now
            finished = False
            m_Timer.Start()
        End Sub

        Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
            Dim now As DateTime = DateTime.Now
            If m_Duration > 0 Then
                m_Progress += m_Direction * (now - m_LastTick).TotalMilliseconds / m_Duration
            Else
                m_Progress = m_Direction
            End If
            m_LastTick = now
            If m_Progress > 1 Then m_Progress = 1
            If m_Progress < 0 Then m_Progress = 0

            m_Property.SetValue(m_StartValue, m_EndValue, m_Progress)

            If (m_Direction > 0 AndAlso m_Progress = 1) OrElse (m_Direction < 0 AndAlso m_Progress = 0) Then
                m_Timer.Stop()
                finished = True
                RaiseEvent animationStopped()
            End If
        End Sub

    End Class

End Namespace
