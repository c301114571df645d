' Popup contract to bind its data and get or set its current cDetailProduct.
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
	Public Interface ICheckDigitToolPopup
		Sub BindData()
		Property CurrentUPC() As cDetailProduct
	End Interface
End Namespace
