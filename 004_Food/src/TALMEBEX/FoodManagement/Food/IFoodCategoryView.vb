Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' Interface definition for Category/Subcategory Link view
	''' </summary>
	Public Interface IFoodCategoryView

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
		''' Rebinds at a saved category position. Categories form a single level, so one index is
		''' enough.
		''' </summary>
		Sub BindData(ByVal pos As Integer)

		''' <summary>
		''' Prepare form to close
		''' </summary>
		Sub PrepareToClose()

		''' <summary>
		''' Make all controls on the form read only/not read only
		''' </summary>
		Sub MakeReadOnly(ByVal value As Boolean)

#End Region

#Region " Properties "

		''' <summary>
		''' Returns the current bound category object
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cFoodCategory

		''' <summary>
		''' Gives the view input focus. No control name is passed.
		''' </summary>
		Sub SetFocus()

#End Region

	End Interface
End Namespace
