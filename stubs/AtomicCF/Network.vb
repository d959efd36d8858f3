' Stand-in for Atomic.CF's Network class: the machine's real network state.
Namespace Global.Atomic.CF
    Public Class Network
        Public Sub New(ByVal poll As Boolean, ByVal seconds As Integer)
        End Sub

        ''' <summary>True while a network interface other than loopback is up.</summary>
        Public Shared ReadOnly Property Connected() As Boolean
            Get
                Return System.Net.NetworkInformation.NetworkInterface.GetIsNetworkAvailable()
            End Get
        End Property
    End Class
End Namespace
