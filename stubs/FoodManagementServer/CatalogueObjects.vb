' Part of the Food Management server stand-in (stubs/FoodManagementServer): what it does to its data objects
' whatever their type, by their property names: reading them from the seed catalogue, copying them, merging saved
' ones into the catalogue.
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Runtime.Serialization.Formatters.Binary

''' <summary>
''' Builds and updates food-catalogue objects by reflection, going only by type and property names.
''' ReadCatalogue loads an XML file whose element names are BusinessObjects type names. ReadObject
''' gives each object a new ID and UTC insert and modify dates, and sets its parent's ID through
''' ParentLinks. It looks up PeerGroupNumber and Manufacturer attributes in the lists already read,
''' so peer groups are read first, then manufacturers, then categories, and it fills each NameList
''' property from the child elements. MergeLists applies a saved set to the stored one, level by
''' level: items whose IDs are in the deleted list are dropped, unknown IDs are added as copies, and
''' items flagged isNew or isChanged are overwritten.
''' </summary>
Friend Module CatalogueObjects

    Private Const BusinessObjectsNamespace As String = "TALMEBEX.Services.FoodManagement.BusinessObjects."

    ' The ID property a child carries for its parent, by the parent's type.
    Private ReadOnly ParentLinks As New Dictionary(Of String, String) From {
        {"FoodCategory", "FC_ID"}, {"Product", "Prod_ID"}, {"ProdContainer", "PCon_ID"}, {"DetailProduct", "DP_ID"}}

#Region "Seed catalogue"
    ''' <summary>Reads the seed catalogue file into a food dataset.</summary>
    Friend Function ReadCatalogue(ByVal path As String) As FoodDatasetEntity
        Dim root As XElement = XDocument.Load(path).Root
        Dim catalogue As New FoodDatasetEntity()
        catalogue.PeerGroupList = root.Elements("PeerGroup").Select(Function(e) DirectCast(ReadObject(e, Nothing, catalogue), PeerGroup)).ToArray()
        catalogue.ManufacturerList = root.Elements("Manufacturer").Select(Function(e) DirectCast(ReadObject(e, Nothing, catalogue), Manufacturer)).ToArray()
        catalogue.FoodCategoryList = root.Elements("FoodCategory").Select(Function(e) DirectCast(ReadObject(e, Nothing, catalogue), FoodCategory)).ToArray()
        Return catalogue
    End Function

    Private Function ReadObject(ByVal element As XElement, ByVal parent As Object, ByVal catalogue As FoodDatasetEntity) As Object
        Dim type As Type = GetType(FoodDatasetEntity).Assembly.GetType(BusinessObjectsNamespace & element.Name.LocalName, True)
        Dim item As Object = Activator.CreateInstance(type)
        SetValue(item, "ID", Guid.NewGuid())
        SetValue(item, "InsertDt", Date.UtcNow)
        SetValue(item, "ModifyDt", Date.UtcNow)
        If parent IsNot Nothing Then SetValue(item, ParentLinks(parent.GetType().Name), GetValue(parent, "ID"))
        For Each attribute As XAttribute In element.Attributes()
            Select Case attribute.Name.LocalName
                Case "PeerGroupNumber"
                    If TypeOf item Is PeerGroup Then
                        SetValue(item, "PeerGroupNumber", Byte.Parse(attribute.Value))
                    Else
                        SetValue(item, "PG_ID", catalogue.PeerGroupList.First(Function(p) p.PeerGroupNumber = Byte.Parse(attribute.Value)).ID)
                    End If
                Case "Manufacturer"
                    SetValue(item, "Man_ID", catalogue.ManufacturerList.First(Function(m) m.Name = attribute.Value).ID)
                Case Else
                    Dim prop As PropertyInfo = type.GetProperty(attribute.Name.LocalName)
                    prop.SetValue(item, Parse(attribute.Value, prop.PropertyType), Nothing)
            End Select
        Next
        For Each children In element.Elements().GroupBy(Function(e) e.Name.LocalName)
            Dim listProperty As PropertyInfo = type.GetProperty(children.Key & "List")
            Dim values As Array = Array.CreateInstance(listProperty.PropertyType.GetElementType(), children.Count())
            For index As Integer = 0 To values.Length - 1
                values.SetValue(ReadObject(children(index), item, catalogue), index)
            Next
            listProperty.SetValue(item, values, Nothing)
        Next
        Return item
    End Function

    Private Function Parse(ByVal text As String, ByVal type As Type) As Object
        Dim target As Type = If(Nullable.GetUnderlyingType(type), type)
        If target Is GetType(Guid) Then Return New Guid(text)
        If target Is GetType(DateTimeOffset) Then Return DateTimeOffset.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal)
        If target Is GetType(Date) Then Return Date.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal Or DateTimeStyles.AdjustToUniversal)
        Return Convert.ChangeType(text, target, CultureInfo.InvariantCulture)
    End Function
#End Region

#Region "Copies and merges"
    ''' <summary>A copy of the object and all it holds, that shares nothing with it.</summary>
    Friend Function DeepCopy(Of T)(ByVal value As T) As T
        Dim formatter As New BinaryFormatter()
        Using buffer As New MemoryStream()
            formatter.Serialize(buffer, value)
            buffer.Position = 0
            Return DirectCast(formatter.Deserialize(buffer), T)
        End Using
    End Function

    ''' <summary>Copies the plain (not list) properties that both objects have, by name; the copy is neither new nor changed.</summary>
    Friend Sub CopyValues(ByVal source As Object, ByVal target As Object)
        For Each prop As PropertyInfo In target.GetType().GetProperties()
            Dim from As PropertyInfo = source.GetType().GetProperty(prop.Name)
            If from Is Nothing OrElse prop.PropertyType.IsArray OrElse Not prop.CanWrite OrElse Not prop.PropertyType.IsAssignableFrom(from.PropertyType) Then Continue For
            prop.SetValue(target, from.GetValue(source, Nothing), Nothing)
        Next
        SetValue(target, "isNew", False)
        SetValue(target, "isChanged", False)
    End Sub

    ''' <summary>
    ''' Merges what a client saved into the stored object's lists: for each list with a deleted
    ''' list beside it, the deleted items go, new items are added, changed ones take the saved
    ''' values, and each item's own lists are merged the same way.
    ''' </summary>
    Friend Sub MergeLists(ByVal stored As Object, ByVal saved As Object)
        For Each listProperty As PropertyInfo In stored.GetType().GetProperties().Where(Function(p) p.PropertyType.IsArray AndAlso p.Name.EndsWith("List") AndAlso Not p.Name.EndsWith("DeletedList"))
            Dim deletedProperty As PropertyInfo = stored.GetType().GetProperty(listProperty.Name.Substring(0, listProperty.Name.Length - 4) & "DeletedList")
            If deletedProperty Is Nothing Then Continue For
            Dim deleted As IEnumerable(Of Object) = Items(deletedProperty.GetValue(saved, Nothing))
            Dim result As List(Of Object) = Items(listProperty.GetValue(stored, Nothing)).Where(Function(s) Not deleted.Any(Function(d) GetValue(d, "ID").Equals(GetValue(s, "ID")))).ToList()
            For Each item As Object In Items(listProperty.GetValue(saved, Nothing))
                Dim target As Object = result.FirstOrDefault(Function(s) GetValue(s, "ID").Equals(GetValue(item, "ID")))
                If target Is Nothing Then
                    target = Activator.CreateInstance(item.GetType())
                    CopyValues(item, target)
                    If Guid.Empty.Equals(GetValue(target, "ID")) Then SetValue(target, "ID", Guid.NewGuid())
                    result.Add(target)
                ElseIf CBool(GetValue(item, "isNew")) OrElse CBool(GetValue(item, "isChanged")) Then
                    CopyValues(item, target)
                End If
                MergeLists(target, item)
            Next
            Dim values As Array = Array.CreateInstance(listProperty.PropertyType.GetElementType(), result.Count)
            Array.Copy(result.ToArray(), values, result.Count)
            listProperty.SetValue(stored, values, Nothing)
        Next
    End Sub

    Private Function Items(ByVal list As Object) As IEnumerable(Of Object)
        Return If(TryCast(list, IEnumerable(Of Object)), Enumerable.Empty(Of Object)())
    End Function

    Friend Function GetValue(ByVal item As Object, ByVal name As String) As Object
        Return item.GetType().GetProperty(name).GetValue(item, Nothing)
    End Function

    Private Sub SetValue(ByVal item As Object, ByVal name As String, ByVal value As Object)
        Dim prop As PropertyInfo = item.GetType().GetProperty(name)
        If prop IsNot Nothing Then prop.SetValue(item, value, Nothing)
    End Sub
#End Region

End Module
