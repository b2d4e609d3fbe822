Namespace Model

    ''' <summary>
    ''' The signed-in user, as the client sets it at sign-in.
    ''' </summary>
    Public Class UserInfo

        Public Shared userJobCode As String

    End Class

End Namespace
