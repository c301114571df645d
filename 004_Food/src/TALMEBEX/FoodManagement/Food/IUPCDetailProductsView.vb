Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' UPC detail screen, the deepest level. BindData positions run category, subcategory,
	''' container, then UPC, and callers must pass them in that order.
	''' </summary>
	Public Interface IUPCDetailProductsView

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
		''' <param name="dtl">Last Position of UPC</param>
		Sub BindData(ByVal ctg As Integer, ByVal subctg As Integer, ByVal cont As Integer, ByVal dtl As Integer)

		''' <summary>
		''' Make all controls on the form read only/not read only
		''' </summary>
		Sub MakeReadOnly(ByVal value As Boolean)

		''' <summary>
		''' Prepare form to close
		''' </summary>
		Sub PrepareToClose()

#End Region

#Region " Properties "


		''' <summary>
		''' Returns the object bound to the Category Binder
		''' </summary>
		ReadOnly Property CurrentBoundCategory() As cFoodCategory

		''' <summary>
		''' Returns the object bound to the Subcategory Binder
		''' </summary>
		ReadOnly Property CurrentBoundSubcategory() As cProduct

		''' <summary>
		''' Returns the object bound to the Container Binder
		''' </summary>
		ReadOnly Property CurrentBoundContainer() As cProdContainer

		''' <summary>
		''' Returns the currently bound UPC object
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cDetailProduct

		''' <summary>
		'''  Get the category binder so that it can be passed to the presenter.
		''' </summary>
		ReadOnly Property CategoryBinder() As BindingSource

		''' <summary>
		''' Get the subcategory binding source so that it can be passed to the presenter.
		''' </summary>
		ReadOnly Property SubcategoryBinder() As BindingSource

		''' <summary>
		''' Moves input focus into the view. The caller names no control.
		''' </summary>
		Sub SetFocus()

		''' <summary>
		''' Container binding source. It sits alongside the category and subcategory binders, so all
		''' three levels can be handed on.
		''' </summary>
		ReadOnly Property ContainerBinder() As BindingSource

	  ''' <summary>
	  ''' Current sort as an integer. The meaning of each value is not defined here.
	  ''' </summary>
	  ReadOnly Property CurrentSort() As Integer


#End Region

	End Interface
End Namespace
