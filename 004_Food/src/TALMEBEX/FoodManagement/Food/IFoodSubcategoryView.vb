Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities


Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' Subcategory screen. Positions come in pairs, category then subcategory, because a
	''' subcategory is selected within its category.
	''' </summary>
	Public Interface IFoodSubcategoryView

#Region " Methods "

		''' <summary>
		''' Bind the data for the view
		''' </summary>
		Sub BindData()

		''' <summary>
		''' Bind the specified Guid
		''' </summary>
		''' <param name="subCtg">Guid</param>
		Sub BindData(ByVal subCtg As Guid)


		''' <summary>
		''' Bind the data at the specified positions
		''' </summary>
		''' <param name="posCtg">Last position of category</param>
		''' <param name="posSubctg">Last position of subcategory</param>
		Sub BindData(ByVal posCtg As Integer, ByVal posSubctg As Integer)


		''' <summary>
		''' Make all controls on the form read only/not read only
		''' </summary>
		Sub MakeReadOnly(ByVal value As Boolean)

		''' <summary>
		''' Prepare form to close
		''' </summary>
		Sub PrepareToClose()

		''' <summary>
		''' Returns the current bound category object.
		''' </summary>
		ReadOnly Property CurrentBoundCategory() As cFoodCategory

		''' <summary>
		''' Return the current bound Subcategory object.
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cProduct

		''' <summary>
		''' Moves input focus into the view. The view picks the target control.
		''' </summary>
		Sub SetFocus()

#End Region

	End Interface
End Namespace
