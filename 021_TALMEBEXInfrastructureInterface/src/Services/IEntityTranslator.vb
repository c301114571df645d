Namespace TALMEBEX.Infrastructure.[Interface].Services

    ''' <summary>Translates between one client-side business entity type and one service data type.</summary>
    Public Interface IEntityTranslator
        Function CanTranslate(ByVal targetType As Type, ByVal sourceType As Type) As Boolean
        Function Translate(ByVal service As IEntityTranslatorService, ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

    ''' <summary>Holds the registered translators and translates with the one that fits.</summary>
    Public Interface IEntityTranslatorService
        Sub RegisterEntityTranslator(ByVal translator As IEntityTranslator)
        Sub RemoveEntityTranslator(ByVal translator As IEntityTranslator)
        Function Translate(Of TTarget)(ByVal source As Object) As TTarget
        Function Translate(ByVal targetType As Type, ByVal source As Object) As Object
    End Interface

End Namespace
