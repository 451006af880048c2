' A control base class that holds a CanProceed flag, raises an event each time it is set, and
' provides an overridable ValidateStep.
Namespace Reporting
    Public Class BaseStep

        Public Event CanProceedChanged(ByVal CanProceed As Boolean)
        Public Property CanProceed() As Boolean
            Get
                Return _CanProceed
            End Get
            Set(ByVal Value As Boolean)
                ' The event fires on every set, even when the value is unchanged.
                _CanProceed = Value
                RaiseEvent CanProceedChanged(Value)
            End Set
        End Property
        Private _CanProceed As Boolean

        ''' <summary>
        ''' By default this returns "" for every step unless a derived class overrides it.
        ''' </summary>
        Public Overridable Function ValidateStep() As String
            Return ""
        End Function

        Public Sub New()
            Me.InitializeComponent()
            Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub
    End Class
End Namespace
