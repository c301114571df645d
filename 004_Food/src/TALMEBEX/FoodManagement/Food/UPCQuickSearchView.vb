Imports System.Windows.Forms
Imports Microsoft.Practices.CompositeUI.SmartParts
Imports Microsoft.Practices.ObjectBuilder
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports TALMEBEX.Infrastructure.Control

Namespace TALMEBEX.FoodManagement.Food
<SmartPart()> _
Public Class UPCQuickSearchView
    Inherits Infrastructure.Layout.BaseClass_Form
    Implements IUPCQuickSearchView

    Private _presenter As UPCQuickSearchViewPresenter = Nothing
    Private _searchResults As cUPCSearchDatasetEntity
    Private _typSearch As String = "UPC"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        KeepDataMember(Me.bsUPCSearch, "cUPCSearchResultList")

        ' Add any initialization after the InitializeComponent() call.

        'If the this form is a stand-alone application form (not invoked via SmartPart, set the
        'TopLevel propery of the Window form = True.  Don't forget to set it back to False when 
        'adding this Form into the Shell Form.
        Me.TopLevel = False
    End Sub

    <CreateNew()> _
Public WriteOnly Property Presenter() As UPCQuickSearchViewPresenter
        Set(ByVal value As UPCQuickSearchViewPresenter)
            _presenter = value
            _presenter.View = Me
        End Set
    End Property

    Public Property SearchResults() As cUPCSearchDatasetEntity Implements IUPCQuickSearchView.SearchResults
        Get
            Return _searchResults
        End Get
        Set(ByVal value As cUPCSearchDatasetEntity)
            _searchResults = value
        End Set
    End Property

    ''' <summary>
    ''' overriden OnLoad base method
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Search stays disabled until OnShown has applied the access rights.
        btnSearch.Enabled = False
        ' The presenter is injected through the Presenter property before load, so it is not
        ' Nothing here.
        _presenter.OnViewReady()
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' Overriden OnShow method
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        Dim cellStyle As New DataGridViewCellStyle

        cellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        cellStyle.BackColor = Color.MidnightBlue
        cellStyle.Font = New System.Drawing.Font("Tahoma", 8, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cellStyle.ForeColor = Color.WhiteSmoke
        cellStyle.WrapMode = DataGridViewTriState.[False]

        ' This replaces the designer's regular header font with bold.
        Me.grdResults.ColumnHeadersDefaultCellStyle = cellStyle


        Dim securityRights As IUnitAccess
        securityRights = _presenter.SetSecurity(Me.ViewName)

        ' When no rights come back for this view, add, edit and delete are all denied.
        If securityRights IsNot Nothing Then
            Me._canAdd = securityRights.CanAdd
            Me._canEdit = securityRights.CanEdit
            Me._canDelete = securityRights.CanDelete
        Else
            'If there are no rights to this screen, then no other buttons will be available for use
            Me._canAdd = False
            Me._canEdit = False
            Me._canDelete = False
        End If

        MyBase.OnShown(e)

        Me.txtUPCNumber.Focus()
        btnSearch.Enabled = True
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Me.grdResults.DataSource = Nothing
        _presenter.SearchAllUPCS(txtUPCNumber.Text.Trim, _typSearch)
        ' The presenter fills SearchResults through the view interface. When it stays Nothing, the
        ' grid is left unbound and empty.
        If SearchResults IsNot Nothing Then
            Me.bsUPCSearch.DataSource = SearchResults
            Me.grdResults.DataMember = "cUPCSearchResultList"
            Me.grdResults.DataSource = Me.bsUPCSearch
        End If

    End Sub

    Private Sub rdoUPC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoUPC.CheckedChanged
        ' Setting MaxLength does not shorten existing text, so the box is cleared first. Otherwise
        ' a 25-character description could remain in the 16-character UPC box.
        Me.txtUPCNumber.Text = String.Empty

        ' This handler also runs when the UPC button is unchecked, so it covers both buttons. The
        ' first branch runs only when Description is checked.
        If Me.rdoDescription.Checked Then
            _typSearch = "Desc"
            Me.txtUPCNumber.MaxLength = 25
            Me.extBase.SetValueType(Me.txtUPCNumber, AcceptedType.UserDefined)
            Me.lblSearchField.Text = "Description"
        Else
            _typSearch = "UPC"
            Me.txtUPCNumber.MaxLength = 16
            Me.extBase.SetValueType(Me.txtUPCNumber, AcceptedType.PLUNumber)
            Me.lblSearchField.Text = "UPC/PLU Number"
        End If

    End Sub

    Private Sub grdResults_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdResults.CellContentClick
        ' A row index of -1 means the header row, so header clicks never open details.
        If (e.RowIndex >= 0) Then
            If Me.grdResults.Columns(e.ColumnIndex).Name = "colUPC" Or Me.grdResults.Columns(e.ColumnIndex).Name = "colUPCE" Then
                _presenter.DisplayUPCDetails(e.RowIndex)
            End If
        End If
    End Sub
End Class
End Namespace
