Imports TALMEBEX.CacheConfigController.[Interface].Services

Namespace CacheConfigController.Services

    ''' <summary>Keeps when the food rules last changed, for the caches that hold them to reload.</summary>
    Public Class CacheConfigService
        Implements ICacheConfigService

        Private Shared _foodRuleUpdated As Date?

        Public Shared ReadOnly Property FoodRuleUpdated As Date?
            Get
                Return _foodRuleUpdated
            End Get
        End Property

        Public Sub UpdateFoodRule() Implements ICacheConfigService.UpdateFoodRule
            _foodRuleUpdated = Date.UtcNow
        End Sub

        ''' <summary>The controllers read their data file when first asked, so every cache has its data.</summary>
        Public Function IsDataAvailable(ByVal cacheId As Short) As Boolean Implements ICacheConfigService.IsDataAvailable
            Return True
        End Function

    End Class

End Namespace
