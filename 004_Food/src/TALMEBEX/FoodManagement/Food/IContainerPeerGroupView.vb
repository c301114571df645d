Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' Peer-group screen for containers. Unlike the container details view it exposes no binders
	''' and has no MakeReadOnly, but it adds PrepareToSave.
	''' </summary>
	Public Interface IContainerPeerGroupView

#Region " Methods "

		''' <summary>
		''' Bind the data at the specified positions
		''' </summary>
		''' <param name="ctg">Last position of category</param>
		''' <param name="subctg">Last position of subcategory</param>
		''' <param name="cont">Last Position of container</param>
		Sub BindData(ByVal ctg As Integer, ByVal subctg As Integer, ByVal cont As Integer)

		''' <summary>
		''' Bind the data
		''' </summary>
		''' <param name="lastID">guid for last saved item</param>
		Sub BindData(ByVal lastID As Guid)

		''' <summary>
		''' Bind the data
		''' </summary>
		Sub BindData()

		''' <summary>
		''' Give focus to the named control or, if none is named, to the first
		''' user editable control.
		''' </summary>
		Sub SetFocus()

		''' <summary>
		''' Returns the current bound Container object
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cProdContainer

		''' <summary>
		''' The subcategory record above the current container.
		''' </summary>
		ReadOnly Property CurrentBoundSubcategory() As cProduct

		''' <summary>
		''' The category record above the current subcategory.
		''' </summary>
		ReadOnly Property CurrentBoundCategory() As cFoodCategory

		''' <summary>
		''' User has clicked the Save button.  Prepare to save the object(s).
		''' </summary>
		Sub PrepareToSave()

		''' <summary>
		''' Prepare form to close
		''' </summary>
		Sub PrepareToClose()

#End Region

	End Interface
End Namespace
