Namespace Services.FoodManagement.BusinessObjects

    ''' <summary>
    ''' The whole food catalogue as the server sends and takes it: categories (with their subcategories,
    ''' containers, UPC detail products and prices), manufacturers and peer groups, each with the list of items
    ''' deleted on the client, and the UPC host-file records built on the client.
    ''' </summary>
    <Serializable()>
    Public Class FoodDatasetEntity
        Implements IDisposable

        Public Property FoodCategoryDeletedList As FoodCategory() = {}
        Public Property FoodCategoryList As FoodCategory() = {}
        Public Property ManufacturerDeletedList As Manufacturer() = {}
        Public Property ManufacturerList As Manufacturer() = {}
        Public Property PeerGroupDeletedList As PeerGroup() = {}
        Public Property PeerGroupList As PeerGroup() = {}
        Public Property ServiceMessages As String() = {}
        Public Property SessionID As Guid
        Public Property UPCDetailHostFileRecordList As UPCDetailHostFileRecord() = {}

        ''' <summary>Lets go of the catalogue the set holds.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            FoodCategoryDeletedList = {}
            FoodCategoryList = {}
            ManufacturerDeletedList = {}
            ManufacturerList = {}
            PeerGroupDeletedList = {}
            PeerGroupList = {}
            ServiceMessages = {}
            UPCDetailHostFileRecordList = {}
        End Sub

    End Class

End Namespace
