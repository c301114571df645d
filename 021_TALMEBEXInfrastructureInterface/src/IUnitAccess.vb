Namespace TALMEBEX.Infrastructure.[Interface]

    ''' <summary>What the signed-in user may do on one screen (unit).</summary>
    Public Interface IUnitAccess
        ReadOnly Property CanAccess() As Boolean
        ReadOnly Property CanAdd() As Boolean
        ReadOnly Property CanEdit() As Boolean
        ReadOnly Property CanDelete() As Boolean
    End Interface

End Namespace
