Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
    ''' <summary>
    ''' Container screen. BindData takes positions at three levels (category, then subcategory, then
    ''' container) so a caller can return to an earlier selection. There is no container binder
    ''' property here, unlike the UPC detail view.
    ''' </summary>
    Public Interface IContainerDetailsView

#Region " Methods "

		''' <summary>
		''' Bind the data for the view
		''' </summary>
		Sub BindData()

		''' <summary>
		''' Bind the specified item
		''' </summary>
		''' <param name="item">Item to bind</param>
		Sub BindData(ByVal item As Guid)

		''' <summary>
		''' Bind the data at the specified positions
		''' </summary>
		''' <param name="ctg">Last position of category</param>
		''' <param name="subctg">Last position of subcategory</param>
		''' <param name="cont">Last Position of container</param>
		Sub BindData(ByVal ctg As Integer, ByVal subctg As Integer, ByVal cont As Integer)

		''' <summary>
		''' Make all controls on the form read only/not read only
		''' </summary>
		Sub MakeReadOnly(ByVal value As Boolean)

		''' <summary>
		''' Prepare form to close
		''' </summary>
		Sub PrepareToClose()

		''' <summary>
		''' Moves input focus into the view. The caller names no control, so the view chooses the
		''' target.
		''' </summary>
		Sub SetFocus()

#End Region

#Region " Properties "

		''' <summary>
		''' Returns the current bound Category object.
		''' </summary>
		ReadOnly Property CurrentBoundCategory() As cFoodCategory

		''' <summary>
		''' Returns the current bound Subcategory object.
		''' </summary>
		ReadOnly Property CurrentBoundSubcategory() As cProduct

		''' <summary>
		''' Returns the current bound Container object
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cProdContainer

		''' <summary>
		'''  Get the category binder so that it can be passed to the presenter.
		''' </summary>
		ReadOnly Property CategoryBinder() As BindingSource

		''' <summary>
		''' Get the subcategory binding source so that it can be passed to the presenter.
		''' </summary>
		ReadOnly Property SubcategoryBinder() As BindingSource

#End Region

	End Interface
End Namespace
