' Stand-in for the host's security layer (Secure.OpenAbstractionLayer): not the host's code.
' Policies come from the properties RKVView.Security.<name>.GroupLevel / .AllowRead / .AllowWrite
' (and RKVView.Security.<name>.<rkvKey>.* per project), default group level 100, read and write.
Namespace Secure.OpenAbstractionLayer

    Public Class DRARALIOSecurityPolicy
        Public Property Name As String
        Public Property GroupLevel As Integer
        Public Property AllowRead As Boolean
        Public Property AllowWrite As Boolean
    End Class

    Public Class DRARALIOUser
        Public Property ID As Integer
        Public Property Name As String
    End Class

    Public Class DRARALIOSecurityProvider
        Public Shared ReadOnly Property CurrentUser As DRARALIOUser
            Get
                Return New DRARALIOUser With {
                    .ID = TORTERIO.PropertyService.Get(Of Integer)("RKVView.Security.UserID", 1),
                    .Name = TORTERIO.PropertyService.Get(Of String)("RKVView.Security.UserName", Environment.UserName)}
            End Get
        End Property

        Public Shared Function GetInheritedSecPolicy(name As String) As DRARALIOSecurityPolicy
            Dim k As String = "RKVView.Security." & name
            Return New DRARALIOSecurityPolicy With {
                .Name = name,
                .GroupLevel = TORTERIO.PropertyService.Get(Of Integer)(k & ".GroupLevel", TORTERIO.PropertyService.Get(Of Integer)("RKVView.Security.GroupLevel", 100)),
                .AllowRead = TORTERIO.PropertyService.Get(Of Boolean)(k & ".AllowRead", True),
                .AllowWrite = TORTERIO.PropertyService.Get(Of Boolean)(k & ".AllowWrite", True)}
        End Function

        Public Shared Function GetInheritedSecPolicyProjectDependend(name As String, rkvKey As Object) As DRARALIOSecurityPolicy
            Dim p = GetInheritedSecPolicy(name)
            Dim k As String = "RKVView.Security." & name & "." & Convert.ToString(rkvKey)
            p.AllowRead = TORTERIO.PropertyService.Get(Of Boolean)(k & ".AllowRead", p.AllowRead)
            p.AllowWrite = TORTERIO.PropertyService.Get(Of Boolean)(k & ".AllowWrite", p.AllowWrite)
            Return p
        End Function
    End Class

End Namespace
