''' <summary>
''' The program's message box. mtConfirm asks Yes or No and returns the answer; mtError and
''' mtStop only inform and return OK.
''' </summary>
Public Module Msg

    Public Function ShowMsg(ByVal sText As String, ByVal type As General.MsgType) As MsgBoxResult
        Select Case type
            Case General.MsgType.mtConfirm
                Return MsgBox(sText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            Case General.MsgType.mtStop
                Return MsgBox(sText, MsgBoxStyle.Critical)
            Case Else
                Return MsgBox(sText, MsgBoxStyle.Exclamation)
        End Select
    End Function

End Module
