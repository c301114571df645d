' Converts a UPC detail host-file record from the client business entity into the service business
' object. BusinessToService copies the new/changed flags and every scalar field one to one. It
' then turns the nested list of pricing records into the service's pricing array by going back
' through the shared translator service. That nested step works only if the service can translate
' pricing records, which is the job UPCPricingHostFileRecordTranslator does. Both overrides plug
' into the generic EntityMapperTranslator base, typed on the business entity and the service
' object.
Imports TALMEBEX.Infrastructure
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Interface.Services

Namespace TALMEBEX.FoodManagement.Food.EntityTranslators
    Public Class UPCDetailHostFileRecordTranslator
        Inherits Library.EntityTranslators.EntityMapperTranslator(Of _
                      [Interface].BusinessEntities.cUPCDetailHostFileRecord, _
                      Services.FoodManagement.BusinessObjects.UPCDetailHostFileRecord)

        Protected Overrides Function BusinessToService( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As [Interface].BusinessEntities.cUPCDetailHostFileRecord) _
                As Services.FoodManagement.BusinessObjects.UPCDetailHostFileRecord

            Dim entity As New Services.FoodManagement.BusinessObjects.UPCDetailHostFileRecord
            ' The state flags travel with the data, so the service side receives the same
            ' new/changed marking that the client entity carried.
            entity.isNew = value.isNew
            entity.isChanged = value.isChanged

            entity.RecordID = value.RecordID
            entity.RecordSeqID = value.RecordSeqID
            entity.UPCNumber = value.UPCNumber
            entity.UPCDesc = value.UPCDesc
            entity.CtgNumber = value.CtgNumber
            entity.CtgDesc = value.CtgDesc
            entity.CtgShortDesc = value.CtgShortDesc
            entity.SubctgNumber = value.SubctgNumber
            entity.SubctgDesc = value.SubctgDesc
            entity.SubctgShortDesc = value.SubctgShortDesc
            entity.UPCUnitOfMeasure = value.UPCUnitOfMeasure
            entity.PackageSize = value.PackageSize
            entity.BenefitQty = value.BenefitQty
            entity.BenefitDesc = value.BenefitDesc
            entity.PriceType = value.PriceType
            entity.EffectiveDate = value.EffectiveDate
            entity.EndDate = value.EndDate
            entity.UPCLength = value.UPCLength
            entity.PurchaseInd = value.PurchaseInd
            entity.Generic = value.Generic
            entity.SubctgBroadBandDesc = value.SubctgBroadBandDesc
            entity.SubctgBroadBandShortDesc = value.SubctgBroadBandShortDesc
            entity.SubCtgBroadBandEndDate = value.SubCtgBroadBandEndDate
            entity.CtgEffectiveDate = value.CtgEffectiveDate
            entity.CtgEndDate = value.CtgEndDate
            entity.SubCtgBroadBandEffectiveDate = value.SubCtgBroadBandEffectiveDate
            entity.SubCtgBroadBandEndDate = value.SubCtgBroadBandEndDate
            entity.SubCtgEffectiveDate = value.SubCtgEffectiveDate
            entity.SubCtgEndDate = value.SubCtgEndDate
            entity.CtgBroadBandIn = value.CtgBroadBandIn
            ' The child list is not copied field by field. It is turned into an array and handed
            ' to the translator service, asking for a UPCPricingHostFileRecord array back. The
            ' service therefore needs a translator for the pricing record types, or this line
            ' fails. cUPCPricingHostFileRecordList must not be Nothing, since ToArray is called on
            ' it directly; an empty list gives an empty array.
            entity.UPCPricingHostFileRecordList = service.Translate(Of Services.FoodManagement.BusinessObjects.UPCPricingHostFileRecord())(value.cUPCPricingHostFileRecordList.ToArray())

            Return entity

        End Function

        Protected Overrides Function ServiceToBusiness( _
                ByVal service As IEntityTranslatorService, _
                ByVal value As Services.FoodManagement.BusinessObjects.UPCDetailHostFileRecord) _
                As [Interface].BusinessEntities.cUPCDetailHostFileRecord

            Dim entity As New [Interface].BusinessEntities.cUPCDetailHostFileRecord

            Return entity

        End Function
    End Class
End Namespace
