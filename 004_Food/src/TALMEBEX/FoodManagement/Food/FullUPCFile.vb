' A popup form where the user asks for a full UPC file, with or without pricing, and all of the
' work is left to its presenter. The presenter is set through the Presenter setter, which also
' points the presenter's View back at this form. OnLoad then calls the presenter's OnViewReady, so
' the presenter must be set before the form loads. Submit hands off to RequestUPCData, which reads
' the checkbox through UPCPricingIncluded and reports progress into the status label through
' ShowMessage.
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.FoodManagement.Food.Interface
Imports TALMEBEX.FoodManagement.Food.EntityTranslators

Namespace TALMEBEX.FoodManagement.Food
	Public Class FullUPCFile
		Inherits TALMEBEX.Infrastructure.Layout.BaseClass_Simple_Popup
		Implements IFullUPCFileView

		Public Sub New()
			'This call is required by the Windows Form Designer.
			InitializeComponent()
			'This call must be after, as OnLoad trigger is lost otherwise.
			Me.TopLevel = False
		End Sub

		'Handles view load.
		Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
			MyBase.OnLoad(e)
			_presenter.OnViewReady()
		End Sub

		''' <summary>
		''' Stays Nothing until the Presenter setter runs, and OnLoad and the Submit handler use it
		''' with no check.
		''' </summary>
		Private _presenter As FullUPCFileViewPresenter = Nothing
		<CreateNew()> _
	  Public WriteOnly Property Presenter() As FullUPCFileViewPresenter
			Set(ByVal value As FullUPCFileViewPresenter)
				_presenter = value
				' This back-link lets the presenter call ShowMessage and read UPCPricingIncluded
				' on this form.
				_presenter.View = Me
			End Set
		End Property

		Public ReadOnly Property UPCPricingIncluded() As Boolean Implements IFullUPCFileView.UPCPricingIncluded
			Get
				Return chkIncludePGP.Checked
			End Get
		End Property

		Private Sub OnSubmitClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnSubmit.Click
			_presenter.RequestUPCData()
		End Sub

		Private Sub OnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
			Close()
		End Sub

		Public Sub ShowMessage(ByVal message As String) Implements IFullUPCFileView.ShowMessage
			Me.lblBaseStatus.Text = message
		End Sub

	End Class
End Namespace
