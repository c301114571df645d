Imports TALMEBEX.Infrastructure.[Interface]

Namespace SecurityController.[Interface].Services

    ''' <summary>What the signed-in user may do on a screen (unit).</summary>
    Public Interface ISecurityService
        ''' <summary>The user's rights on the named unit; Nothing when the unit grants none.</summary>
        Function GetUnitPermission(ByVal unitName As String) As IUnitAccess
    End Interface

End Namespace
