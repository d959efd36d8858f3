' Stand-in for the OpenNETCF Compact Framework helpers the program calls, on the desktop
' framework.
Namespace Global.OpenNETCF

    Public Class EnvironmentEx
        ''' <summary>The platform's name; a desktop is no "PocketPC".</summary>
        Public Shared ReadOnly Property PlatformName() As String
            Get
                Return Environment.OSVersion.Platform.ToString()
            End Get
        End Property

        Public Shared ReadOnly Property OSVersion() As OperatingSystem
            Get
                Return Environment.OSVersion
            End Get
        End Property
    End Class

End Namespace

Namespace Global.OpenNETCF.Win32

    Public Class Core
        ''' <summary>An id of this machine: its name.</summary>
        Public Shared Function GetDeviceID() As String
            Return Environment.MachineName
        End Function
    End Class

    Public Class Win32Window
        ''' <summary>The handle of the program's open window with that caption, else zero.</summary>
        Public Shared Function FindWindow(ByVal className As String, ByVal windowName As String) As IntPtr
            For Each f As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                If windowName IsNot Nothing AndAlso f.Text = windowName Then Return f.Handle
            Next
            Return IntPtr.Zero
        End Function
    End Class

End Namespace

Namespace Global.OpenNETCF.Diagnostics
    Public Class Process
        ''' <summary>Starts the program, or returns Nothing where this machine has no such program.</summary>
        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As System.Diagnostics.Process
            If Not System.IO.File.Exists(fileName) Then Return Nothing
            Return System.Diagnostics.Process.Start(fileName, arguments)
        End Function
    End Class
End Namespace

Namespace Global.OpenNETCF.Threading
    Public Class ThreadEx
    End Class
End Namespace

Namespace Global.OpenNETCF.IO
    Public Class FileEx
        Public Shared Function Exists(ByVal path As String) As Boolean
            Return System.IO.File.Exists(path)
        End Function
    End Class
End Namespace
