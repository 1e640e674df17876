' Stand-in for the host's assembly Secure.Interface, which no registry serves. The provider itself
' is a plug-in of the host that sets PlugInManager.SecurityProvider; none is made here.

Namespace Secure.Interface

    Public Interface ISecurityProvider
        ''' <summary>
        ''' The policy for a protected name, with the rights inherited from its parents.
        ''' </summary>
        Function GetInheritedSecPolicy(name As String) As ISecurityPolicy
    End Interface

    Public Interface ISecurityPolicy
        ReadOnly Property AllowRead As Boolean
        ReadOnly Property AllowWrite As Boolean
    End Interface

End Namespace
