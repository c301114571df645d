Namespace TALMEBEX.FoodManagement.Food
	''' <summary>
	''' Interface definition for Full UPC File View
	''' </summary>
	Public Interface IFullUPCFileView

#Region " Methods "

		''' <summary>
		''' This method displays a message to a user - used when the user's security level will not allow
		''' the user to make changes to the data.
		''' </summary>
		Sub ShowMessage(ByVal message As String)

#End Region

#Region " Properties "

		''' <summary>
		''' This Property is used to alert a view if the file contains Pricing data, so that the proper
		''' version of the DetailProduct collections are displayed when viewing the data
		''' </summary>
		ReadOnly Property UPCPricingIncluded() As Boolean

#End Region

	End Interface
End Namespace
