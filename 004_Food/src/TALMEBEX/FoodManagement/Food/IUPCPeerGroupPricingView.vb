Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities

Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' UPC peer-group pricing screen. Its fourth position is a package or pack-size record. There
	''' is no subcategory property, though BindData takes a subcategory position.
	''' </summary>
	Public Interface IUPCPeerGroupPricingView
		''' <summary>
		''' Bind the data at the specified positions
		''' </summary>
		''' <param name="ctg">Last position of category</param>
		''' <param name="subctg">Last position of subcategory</param>
		''' <param name="cont">Last Position of container</param>
		''' <param name="prodDtl">Last Position of Packages/Pack size</param>
		Sub BindData(ByVal ctg As Integer, ByVal subctg As Integer, ByVal cont As Integer, ByVal prodDtl As Integer)

		''' <summary>
		''' Bind the data for the view
		''' </summary>
		Sub BindData()

		''' <summary>
		''' Give focus to the named control or, if none is named, to the first
		''' user editable control.
		''' </summary>
		Sub SetFocus()

		''' <summary>
		''' Called before the view closes, matching PrepareToClose on the other views.
		''' </summary>
		Sub PrepareToClose()

		''' <summary>
		''' Disable the Clear View button AFTER a Save button is clicked
		''' </summary>
		Sub DisableClearView()

		''' <summary>
		''' Returns the current bound Category object
		''' </summary>
		ReadOnly Property CurrentBoundCategory() As cFoodCategory

		''' <summary>
		''' Returns the current bound Container object
		''' </summary>
		ReadOnly Property CurrentBoundContainer() As cProdContainer

		''' <summary>
		''' Returns the current bound UPC object
		''' </summary>
		ReadOnly Property CurrentBoundItem() As cDetailProduct
	End Interface
End Namespace
