' Sort keys for detail product lists: by description or by UPC.
Namespace BusinessEntities
    Public Enum DetailProductSortOrder As Integer
        DESCRIPTION = 0
        UPC = 1
    End Enum
End Namespace
