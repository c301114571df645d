Namespace CacheConfigController.[Interface].Services

    Public Interface ICacheConfigService
        ''' <summary>Marks the cached food rules out of date after the food catalogue was saved.</summary>
        Sub UpdateFoodRule()
        ''' <summary>Whether the cache with this id holds its data (1 is the food rules).</summary>
        Function IsDataAvailable(ByVal cacheId As Short) As Boolean
    End Interface

End Namespace
