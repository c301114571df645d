Imports TALMEBEX.Infrastructure.Control
Imports TALMEBEX.Infrastructure.Interface
Imports TALMEBEX.Infrastructure.Layout
Imports TALMEBEX.CodeController.Interface
Imports TALMEBEX.Infrastructure.Library.UtilityFunctions
Imports TALMEBEX.Infrastructure.Library.UI
Imports TALMEBEX.FoodManagement.Food.Interface.BusinessEntities
Imports Microsoft.Practices.CompositeUI
Imports Microsoft.Practices.ObjectBuilder

Namespace TALMEBEX.FoodManagement.Food

<Microsoft.Practices.CompositeUI.SmartParts.SmartPart()> _
Public Class CheckDigitToolPopup
    Inherits BaseClass_Simple_Popup
    Implements ICheckDigitToolPopup

    Private _minLengthUPC As Integer
    Private _maxLengthUPC As Integer
    Private _presenter As CheckDigitToolPopupPresenter = Nothing
    Private _origUPC As String

#Region "Constructors"

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The form is not top-level so it can be hosted inside a parent form. OnLoad relies on
        ' ParentForm existing.
        Me.TopLevel = False
    End Sub

#End Region

#Region "Presenter Property"
    <CreateNew()> _
    Public WriteOnly Property Presenter() As CheckDigitToolPopupPresenter
        Set(ByVal Value As CheckDigitToolPopupPresenter)
            _presenter = Value
            _presenter.View = Me
        End Set
    End Property

    Public Property CurrentUPC() As TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cDetailProduct Implements ICheckDigitToolPopup.CurrentUPC
        Get
            ' This reads through the presenter, so the presenter must be injected before
            ' CurrentUPC is used.
            Return _presenter.CurrentUPC
        End Get
        Set(ByVal value As TALMEBEX.FoodManagement.Food.Interface.BusinessEntities.cDetailProduct)
            _presenter.CurrentUPC = value
        End Set
    End Property

#End Region

#Region " Form Load Event "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        Me.ParentForm.ControlBox = False

        ' OnViewReady calls BindData, so CurrentUPC must already be set when the form loads.
        _presenter.OnViewReady()
    End Sub

#End Region
    Public Sub BindData() Implements ICheckDigitToolPopup.BindData
        'UPC#
        txtUPCNumber.DataBindings.Add(New WicBinding("Text", Me.CurrentUPC, "UPC", True))
        ' This is read after binding, so Cancel can restore the value that was shown on opening.
        _origUPC = txtUPCNumber.Text

        'the UPC format code and format values
        lblUPCFormatValue.Text = _presenter.GetUPCFormatDescription(CurrentUPC.TypeCd)
        _maxLengthUPC = CurrentUPC.GetFormattedUPCMaxLength
        _minLengthUPC = CurrentUPC.GetFormattedUPCMinLength
        Select Case CurrentUPC.TypeCd

            ' PLU requires 4 or 5 digits check digit
            Case Is = "PLU "  ' changed from PLU to "PLU " 10/21/2008 per UPC Rule Manual
                lblDigitsToInputValue.Text = String.Concat(_minLengthUPC.ToString, " or ", _maxLengthUPC.ToString)

            Case Else
                'changed to minus 1 to disregard the check digit 
                _maxLengthUPC -= 1
                _minLengthUPC -= 1
                lblDigitsToInputValue.Text = _maxLengthUPC.ToString
        End Select

        'the number to input into the textbox cannot be greater than the length 
        txtUPCNumber.MaxLength = _maxLengthUPC

        Select Case True

            ' A stored UPC already carries its check digit, so it is longer than the reduced
            ' non-PLU maximum. Both the entity and the box are cut back to the first _maxLengthUPC
            ' digits so the check digit can be worked out again. For example, a maximum of 12
            ' becomes 11, and a 12-digit stored value is trimmed to its first 11.
            Case txtUPCNumber.Text.Length > _maxLengthUPC
                'UPC# ( add check digit on DB update)
                Me.CurrentUPC.UPC = txtUPCNumber.Text.Substring(0, _maxLengthUPC)
                txtUPCNumber.Text = txtUPCNumber.Text.Substring(0, _maxLengthUPC)

                'Check digit
                Dim sUPCn As String
                sUPCn = txtUPCNumber.Text
                ' UPC-E codes are expanded to UPC-A before the check digit is calculated. If the
                ' expansion returns null or empty, the raw text is used instead.
                If Me.CurrentUPC.TypeCd = "UPCE" Then
                    sUPCn = cDetailProduct.UPCEtoUPCA(sUPCn)
                    If String.IsNullOrEmpty(sUPCn) Then
                        sUPCn = txtUPCNumber.Text
                    End If
                End If
                lblCheckDigitValue.Text = cDetailProduct.GetCheckDigit(sUPCn)
                btnOK.Enabled = True

            ' The minimum is inclusive, so input exactly at the minimum length enables OK.
            Case txtUPCNumber.Text.Length >= _minLengthUPC  'Changed from less than to less than or equal so that the input of length equals to length of Digits To Input on Pop-up
                'check digit
                Dim sUPCn As String
                sUPCn = txtUPCNumber.Text
                If Me.CurrentUPC.TypeCd = "UPCE" Then
                    sUPCn = cDetailProduct.UPCEtoUPCA(sUPCn)
                    If String.IsNullOrEmpty(sUPCn) Then
                        sUPCn = txtUPCNumber.Text
                    End If
                End If
                lblCheckDigitValue.Text = cDetailProduct.GetCheckDigit(sUPCn)
                btnOK.Enabled = True

            Case Else
                lblCheckDigitValue.Text = String.Empty
                btnOK.Enabled = False
        End Select

    End Sub

#Region "Private Functions"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Focus goes into the box, the text is reset, then focus moves away. That makes the box
        ' validate before the form closes.
        Me.txtUPCNumber.Focus()
        Me.txtUPCNumber.Text = Me._origUPC
        Me.lblCheckDigitValue.Focus()
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.txtUPCNumber.Focus()
        'add the check digit to the UPC number only if the UPC is not a PLU
        If Me.CurrentUPC.TypeCd = "PLU " Then  'changed from PLU to "PLU " 10/21/2008 per UPC Rule Manual
            'Do nothing
        Else
            'add the check digit calculated by lblCheckDigit to the UPC number 
            Me.txtUPCNumber.Text = Me.txtUPCNumber.Text & Me.lblCheckDigitValue.Text
            ' Moving focus off the box makes it validate the appended text before Close.
            Me.lblCheckDigitValue.Focus()
        End If
        Me.Close()
    End Sub

    Private Sub txtUPCNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUPCNumber.TextChanged
        'if the changed TextBox has no data
        If String.IsNullOrEmpty(txtUPCNumber.Text) Then
            'then dont do anything 
            btnOK.Enabled = False
            ' An empty box only disables OK and leaves the last check digit label as it was.
            Exit Sub
        End If

        'Calculate new check digit only if the TextBox has numbers greater than or equal to the MinLength, default min length of 4 or 5 digits in PLU case
        If txtUPCNumber.Text.Length >= _minLengthUPC Then
            Dim sUPCn As String
            sUPCn = txtUPCNumber.Text
            If Me.CurrentUPC.TypeCd = "UPCE" Then  'insert our validation for UPCE
                sUPCn = cDetailProduct.UPCEtoUPCA(sUPCn)
                If String.IsNullOrEmpty(sUPCn) Then
                    sUPCn = txtUPCNumber.Text
                End If
            End If
            'calculate the check digit
            lblCheckDigitValue.Text = cDetailProduct.GetCheckDigit(sUPCn)
            btnOK.Enabled = True
        Else
            lblCheckDigitValue.Text = String.Empty
            btnOK.Enabled = False
        End If
    End Sub
#End Region
End Class

Public Class CheckDigitToolPopupPresenter
    Inherits Presenter(Of ICheckDigitToolPopup)

    Private _myWorkSpace As WindowWorkspace
    Private _codeService As CodeController.Interface.Services.ICodeService
    Private _currentUPC As cDetailProduct

    Friend ReadOnly Property MyWorkSpace() As WindowWorkspace
        Get
            Return _myWorkSpace
        End Get
    End Property

    <ServiceDependency()> _
    Public WriteOnly Property CodeService() As CodeController.Interface.Services.ICodeService
        Set(ByVal value As CodeController.Interface.Services.ICodeService)
            _codeService = value
        End Set
    End Property

    Friend Property CurrentUPC() As cDetailProduct
        Get
            Return _currentUPC
        End Get
        Set(ByVal value As cDetailProduct)
            _currentUPC = value
        End Set
    End Property

    Public ReadOnly Property GetUPCFormatDescription(ByVal sUPCFormatCode As String) As String
        Get
            Return _codeService.GetCodeDescription(CodeController.Interface.BusinessEntities.CodeTypeList.UPCFormat, sUPCFormatCode)
        End Get
    End Property

    Public Overrides Sub OnViewReady()
        MyBase.OnViewReady()
        ' DirectCast throws if the "ModalWindows" workspace is not a WindowWorkspace.
        _myWorkSpace = DirectCast(WorkItem.Workspaces("ModalWindows"), Infrastructure.Library.UI.WindowWorkspace)
        _myWorkSpace.CanClose = True

        View.BindData()
    End Sub


    Public Sub OnCloseView()

        'Do Other cleanup
        CloseView()

        ' The view is disposed before the presenter disposes itself.
        If TypeOf View Is IDisposable Then
            DirectCast(View, IDisposable).Dispose()
        End If

        Me.Dispose()

    End Sub

    Private Sub CloseMyView(ByVal e As EventArgs(Of Boolean))
        OnCloseView()
    End Sub

End Class
End Namespace
