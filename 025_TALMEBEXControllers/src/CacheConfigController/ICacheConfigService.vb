Namespace CacheConfigController.[Interface].Services

    Public Interface ICacheConfigService
        ''' <summary>Marks the cached food rules out of date after the food catalogue was saved.</summary>
        Sub UpdateFoodRule()
    End Interface

End Namespace
