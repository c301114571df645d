' Converts a single UPC pricing host-file record, by UPC and peer group, from the client business
' entity into the service business object. It copies the new/changed flags and each key, date and
' price field one to one. This is the element conversion that the UPC detail translator's nested
' pricing list depends on when it calls back into the translator service.
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class UPCPricingHostFileRecordTranslator
        Inherits Library.EntityTranslators.EntityMapperTranslator(Of _
                      [Interface].BusinessEntities.cUPCPricingHostFileRecord, _
                      Services.FoodManagement.BusinessObjects.UPCPricingHostFileRecord)

        Protected Overrides Function BusinessToService( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As [Interface].BusinessEntities.cUPCPricingHostFileRecord) _
                As Services.FoodManagement.BusinessObjects.UPCPricingHostFileRecord

            ' Plain field copy with no lookups or conversions, so the result mirrors the input
            ' exactly, including Nothing or default values.
            Dim entity As New Services.FoodManagement.BusinessObjects.UPCPricingHostFileRecord
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged

            entity.RecordID = value.RecordID
            entity.RecordSeqID = value.RecordSeqID
            entity.UPCNumber = value.UPCNumber
            entity.EffectiveDate = value.EffectiveDate
            entity.PGNumber = value.PGNumber
            entity.PGNTEPrice = value.PGNTEPrice
            entity.AuxRecordSeqID = value.AuxRecordSeqID

            Return entity

        End Function

        Protected Overrides Function ServiceToBusiness( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As Services.FoodManagement.BusinessObjects.UPCPricingHostFileRecord) _
                As [Interface].BusinessEntities.cUPCPricingHostFileRecord

            Dim entity As New [Interface].BusinessEntities.cUPCPricingHostFileRecord

            Return entity

        End Function
    End Class
End Namespace
