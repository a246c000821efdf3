Partial Public Module CustomModule
    ' Shows the key's message with its arguments; a question asks Yes/No and returns True on Yes.
    Public Function Loading_Message(Optional MsgType As MSG_TYPE = MSG_TYPE.Error, Optional Key As MSG_KEY = MSG_KEY.Error_,
                                    Optional Arg1 As Object = Nothing, Optional Arg2 As Object = Nothing, Optional Arg3 As Object = Nothing) As Boolean
        Throw New NotImplementedException
    End Function
End Module
