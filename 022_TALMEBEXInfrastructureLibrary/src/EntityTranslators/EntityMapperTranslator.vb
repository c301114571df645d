Imports TALMEBEX.Infrastructure.[Interface].Services

Namespace TALMEBEX.Infrastructure.Library.EntityTranslators

    ''' <summary>
    ''' A translator between one business entity type and one service data type, both ways; the subclass maps
    ''' the members. Nested members are translated through the service handed in.
    ''' </summary>
    Public MustInherit Class EntityMapperTranslator(Of TBusiness, TService)
        Implements IEntityTranslator

        Public Sub New()
        End Sub

        Public Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean Implements IEntityTranslator.CanTranslate
            Return (targetType Is GetType(TBusiness) AndAlso GetType(TService).IsAssignableFrom(sourceType)) OrElse _
                   (targetType Is GetType(TService) AndAlso GetType(TBusiness).IsAssignableFrom(sourceType))
        End Function

        Public Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object Implements IEntityTranslator.Translate
            If targetType Is GetType(TBusiness) Then
                Return ServiceToBusiness(service, DirectCast(source, TService))
            End If
            Return BusinessToService(service, DirectCast(source, TBusiness))
        End Function

        Protected MustOverride Function BusinessToService(ByVal service As IEntityTranslatorService, ByVal value As TBusiness) As TService

        Protected MustOverride Function ServiceToBusiness(ByVal service As IEntityTranslatorService, ByVal value As TService) As TBusiness

    End Class

End Namespace
