Imports TALMEBEX.SystemParameterController.[Interface].BusinessEntities

Namespace SystemParameterController.[Interface].Services

    Public Interface ISystemParameterService
        ''' <summary>The named parameter; Nothing when there is none.</summary>
        Function GetSystemParameter(ByVal name As String) As cSystemParameter
    End Interface

End Namespace
