' Detects another running copy of the program by creating a mutex named after the executing
' assembly through the coredll CreateMutexW call.
Option Explicit On
Option Strict On

Imports System.Reflection 'for Assembly stuff

Public Class PrevInstance

    Private Declare Function GetLastError Lib "coredll.dll" () As Integer

    Private Declare Function CreateMutex Lib "coredll.dll" Alias "CreateMutexW" ( _
                            ByVal lpMutexAttributes As IntPtr, _
                            ByVal InitialOwner As Boolean, _
                            ByVal MutexName As String) As Integer

    Private Const ERROR_ALREADY_EXISTS As Integer = 183

    Public Shared Function IsInstanceRunning() As Boolean

        Try

            Dim MutexName As String

            MutexName = Assembly.GetExecutingAssembly().GetName.Name

            ' A nonzero handle comes back even when the mutex already exists, so GetLastError
            ' tells the two cases apart. The handle is not closed here, so later launches find it.
            ' After an exception the function returns False.
            If CreateMutex(IntPtr.Zero, True, MutexName) <> 0 Then
                Select Case GetLastError()
                    Case ERROR_ALREADY_EXISTS
                        Return True
                    Case Else
                        Return False
                End Select
            Else
                Return False
            End If

        Catch ex As Exception

            MsgBox("IsInstanceRunning Error: " & ex.ToString)

        End Try

    End Function

End Class
