' Defines a serializable food category business object and a container that holds lists of such
' categories. cFoodCategory keeps the fields that go to and from storage. It derives nullable
' dates and formatted category numbers from those fields, and it owns a list of cProduct children
' plus a list of removed children. The Enterprise Library validation block calls Validate through
' the self-validation attributes; it checks required fields and that child date ranges fit inside
' the category's range. CheckIfSaveNeeded, RemoveUnchanged and CloneMe walk the product list and
' call the cProduct methods of the same names. The SubCtgBB values are filled only when
' DoesSubCategory000Exist is read, so read that property first.
Imports Microsoft.Practices.EnterpriseLibrary.Validation
Imports Microsoft.Practices.EnterpriseLibrary.Validation.Validators
Imports TALMEBEX.Infrastructure.[Interface].BusinessEntities

Namespace BusinessEntities

    ''' <summary>
    ''' Category record with a list of products. HasSelfValidation makes the validation block look
    ''' for methods marked SelfValidation, here Validate, and run them alongside any attribute
    ''' rules.
    ''' </summary>
    <Serializable()> _
    <HasSelfValidation()> _
Public Class cFoodCategory
        Inherits cWICBusinessObject

#Region " Public Variables/Structures "

#Region " Temp Variables "

        'Use temp variables if display property is going to be different from backing variable
        Private _effectiveDate As Date?
        'Public CHANGED iN 1.7.
        Public ReadOnly Property EffectiveDate() As Date?
            Get

                ' Strips the time from EffectiveDtDate and turns an unset value into Nothing. An
                ' unassigned DateTime equals Date.MinValue, so it yields Nothing. A value of 3:15
                ' PM on some day yields midnight of that day. The backing field is rewritten on
                ' every read, so it only holds the last result.
                _effectiveDate = Nothing
                If _EffectiveDtDate.Date > Date.MinValue Then
                    _effectiveDate = _EffectiveDtDate.Date
                End If

                Return _effectiveDate

            End Get

        End Property
        ''' <summary>
        ''' Backing for EndDate. It works like EffectiveDate: each read recomputes it from
        ''' EndDtDate, and the default MinValue maps to Nothing.
        ''' </summary>
        Private _endDate As Date?
        'Public CHANGED iN 1.7.
        Public ReadOnly Property EndDate() As Date?
            Get

                _endDate = Nothing
                If _EndDtDate.Date > Date.MinValue Then
                    _endDate = _EndDtDate.Date
                End If

                Return _endDate

            End Get

        End Property

        ''' <summary>
        ''' Starts True for objects made with the parameterless constructor; the isNew constructor
        ''' sets it False. While it is False, Validate reports the category number as missing and
        ''' DisplayCategoryNr can return Nothing.
        ''' </summary>
        Private _CategoryAssigned As Boolean = True 'used for system defined category numbers
        'Public Changed in 1.5
        Public Property CategoryAssigned() As Boolean
            Get
                Return _CategoryAssigned
            End Get
            Set(ByVal value As Boolean)
                _CategoryAssigned = value
            End Set
        End Property

        ''' <summary>
        ''' In VB a Nothing string compares equal to String.Empty, so an unset name also returns
        ''' empty. Example: CategoryNr 5 and Name " Milk " give "05 Milk"; numbers of 100 or more
        ''' print all their digits.
        ''' </summary>
        Public Overridable ReadOnly Property CategoryDisplayNumberAndName() As String
            Get
                If _Name = String.Empty Then
                    Return String.Empty
                Else
                    Return _CategoryNr.ToString("00") & " " & _Name.Trim
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns "Y" when at least one product has SubCategoryNr 0, and "N" otherwise, including
        ''' when the list is empty.
        ''' </summary>
        Public Overridable ReadOnly Property DoesSubCategory000Exist() As Char 'Y = yes, N = no
            Get

                Dim tempChar As Char
                tempChar = "N"
                If Me.cProductList.Count > 0 Then
                    Dim subProducts As IEnumerable(Of cProduct) = Nothing
                    ' Deferred query: Count and the index below each enumerate cProductList again.
                    subProducts = (From Item In Me.cProductList Where Item.SubCategoryNr = 0)
                    If (subProducts IsNot Nothing AndAlso subProducts.Count > 0) Then
                        ' Side effect: the first matching product's name, short name and dates are
                        ' copied into the SubCtgBB fields that the read-only properties below
                        ' expose. Until this getter runs, or if no match is found, those
                        ' properties keep their previous values, which start as empty strings.
                        tempChar = "Y"
                        ''bb associate variables
                        _subCtgBBLongDesc = subProducts(0).Name
                        _subCtgBBShortDesc = subProducts(0).ShortName
                        _subCtgBBEffectiveDate = subProducts(0).EffectiveDtDate
                        _subCtgBBEndDate = subProducts(0).EndDtDate
                    End If
                End If

                Return tempChar

            End Get
        End Property
#End Region

#End Region

#Region "Dummy Properties until passing cFoodCategory as a whole"
        ''' <summary>
        ''' Another name for ID that reads and writes the same _ID field.
        ''' </summary>
        Public Overridable Property FoodCategoryID() As Guid
            Get
                Return _ID
            End Get
            Set(ByVal value As Guid)
                _ID = value
            End Set
        End Property

        Public Overridable Property Deactivate() As Boolean
            Get

            End Get
            Set(ByVal value As Boolean)

            End Set
        End Property

        ''' <summary>
        ''' Always the negation of FormulaIn; it has no storage of its own.
        ''' </summary>
        Public Overridable ReadOnly Property ReverseFormulaIn() As Boolean
            Get
                Return Not _FormulaIn
            End Get
        End Property

        ''' <summary>
        ''' Two-digit text for binding. It returns Nothing only when the number is 0 and no number
        ''' has been assigned, so a new object shows blank. If CategoryAssigned is True, 0 shows as
        ''' "00".
        ''' </summary>
        Public Overridable Property DisplayCategoryNr() As String
            Get

                If _CategoryNr <= 0 And _CategoryAssigned = False Then
                    Return Nothing
                Else
                    Return _CategoryNr.ToString("00")
                End If

            End Get
            Set(ByVal value As String)

                ' Non-numeric text such as "abc" or an empty string sets the number to 0. "7" sets
                ' 7. Convert.ToByte throws for a numeric string outside 0 to 255 or one with a
                ' fractional part. The setter does not change CategoryAssigned.
                If IsNumeric(value) Then
                    _CategoryNr = Convert.ToByte(value)
                Else
                    _CategoryNr = 0
                End If

            End Set
        End Property

        ''' <summary>
        ''' Non-nullable view of CashValueVoucherIn for screens: an unset value reads as False, and
        ''' writing always stores a definite True or False.
        ''' </summary>
        Public Overridable Property ScreenCashValueVoucherIn() As Boolean
            Get

                If _CashValueVoucherIn.HasValue Then
                    Return _CashValueVoucherIn.Value
                Else
                    Return False
                End If

            End Get
            Set(ByVal value As Boolean)
                _CashValueVoucherIn = value
            End Set
        End Property

        ''' <summary>
        ''' The four SubCtgBB fields are written only by DoesSubCategory000Exist and are not copied
        ''' by CloneMe.
        ''' </summary>
        Private _subCtgBBLongDesc As String = String.Empty
        'Public Changed in 1.5
        Public Overridable ReadOnly Property SubCtgBBLongDesc() As String
            Get
                Return _subCtgBBLongDesc

            End Get
        End Property

        Private _subCtgBBShortDesc As String = String.Empty
        'Public Changed in 1.5
        Public Overridable ReadOnly Property SubCtgBBShortDesc() As String
            Get
                Return _subCtgBBShortDesc
            End Get
        End Property

        Private _subCtgBBEffectiveDate As String = String.Empty
        'Public Changed in 1.5
        Public Overridable ReadOnly Property SubCtgBBEffectiveDate() As String
            Get
                Return _subCtgBBEffectiveDate
            End Get
        End Property

        Private _subCtgBBEndDate As String = String.Empty
        'Pubic Changed in 1.5
        Public Overridable ReadOnly Property SubCtgBBEndDate() As String
            Get
                Return _subCtgBBEndDate
            End Get
        End Property
#End Region

#Region " Validation Rules "

        ''' <summary>
        ''' Each failed rule adds a WICValidationResult with a code, the field names used as message
        ''' parameters, and this object as target. Code 9001 is used for every required field that
        ''' is missing. The rules are independent, so one call can report several problems.
        ''' </summary>
        <SelfValidation()> _
Public Overloads Sub Validate(ByVal results As ValidationResults)

            'Category Name
            If String.IsNullOrEmpty(_Name) OrElse String.IsNullOrEmpty(_Name.Trim) Then
                Dim parameters As New List(Of String)
                parameters.Add("Category Name")
                results.AddResult(New WICValidationResult(parameters, "9001", Me, "Category Name", Nothing, Nothing))
            End If

            ''Category Number
            If Me._CategoryAssigned = False Then
                Dim parameters As New List(Of String)
                parameters.Add("Category Number")
                results.AddResult(New WICValidationResult(parameters, "9001", Me, "Category Number", Nothing, Nothing))
            End If

            ''Receipt Name
            If String.IsNullOrWhiteSpace(_ShortName) Then
                Dim parameters As New List(Of String)
                parameters.Add("Receipt Name")
                results.AddResult(New WICValidationResult(parameters, "9001", Me, "Receipt Name", Nothing, Nothing))
            End If

            'Changed on 3/25/13
            If Not (Me.EffectiveDate.HasValue) OrElse Me.EffectiveDate.Value = DateTimeOffset.MinValue Then
                Dim parameters As New List(Of String)
                parameters.Add("Effective Date")
                results.AddResult(New WICValidationResult(parameters, "9001", Me, "Effective Date", Nothing, Nothing))
            End If
            'Changed on 3/25/13
            If Not (Me.EndDate.HasValue) OrElse Me.EndDate.Value = DateTimeOffset.MinValue Then
                Dim parameters As New List(Of String)
                parameters.Add("End Date")
                results.AddResult(New WICValidationResult(parameters, "9001", Me, "End Date", Nothing, Nothing))
            End If

            'Effective Date and End Date Required which happens in above code....
            'make sure Effective Date is LESS than End Date passed in.
            'changed for delegate 1.7
            If Me.EffectiveDate.HasValue Then
                If Me.EndDate.HasValue Then
                    ' Equal dates pass; only an effective date after the end date is reported.
                    If Me.EffectiveDate.Value > Me.EndDate.Value Then
                        Dim parameters As New List(Of String)
                        parameters.Add("End Date")
                        parameters.Add("Effective Date")
                        results.AddResult(New WICValidationResult(parameters, "9097", Me, "End Date", "Effective Date",
                                                                  Nothing))
                    End If
                    ''Subcategory Effective date must be greater than or equal to category effective date
                    Dim subcategories As IEnumerable(Of cProduct) = Nothing
                    ' Finds products whose effective day falls before the category's effective
                    ' day. Time of day is ignored because both sides use .Date.
                    subcategories = (From Item In Me.cProductList _
                                Where Item.EffectiveDate.HasValue AndAlso Item.EffectiveDate.Value.Date < Me.EffectiveDate.Value.Date)
                    If subcategories IsNot Nothing AndAlso subcategories.Count > 0 Then
                        ' The earliest product date goes into the message so the user sees the
                        ' first conflicting day, formatted as month/day/year.
                        Dim earliestDate As Date = subcategories.Min(Function(prod) prod.EffectiveDtDate)
                        Dim parameters As New List(Of String)
                        parameters.Add("Category's Effective Date")
                        parameters.Add("Subcategory's Effective Date " & earliestDate.Date.ToString("MM/dd/yyyy"))
                        results.AddResult(New WICValidationResult(parameters, "9059", Me, "Category's Effective Date",
                                                                  "Subcategory's Effective Date " & earliestDate.ToString("MM/dd/yyyy"),
                                                                  Nothing))

                    End If
                    ''Subcategory End date must be less than or equal to category's end date
                    subcategories = Nothing
                    ' Mirrors the check above for the end of the range: products ending after the
                    ' category's end day are reported, and the latest such end date is quoted.
                    subcategories = (From Item In Me.cProductList _
                                Where Item.EndDate.HasValue AndAlso Item.EndDate.Value.Date > Me.EndDate.Value.Date)
                    If subcategories IsNot Nothing AndAlso subcategories.Count > 0 Then
                        Dim latestDate As Date = subcategories.Max(Function(prod) prod.EndDtDate)
                        Dim parameters As New List(Of String)
                        parameters.Add("Category's End Date")
                        parameters.Add("Subcategory's End Date " & latestDate.Date.ToString("MM/dd/yyyy"))
                        results.AddResult(New WICValidationResult(parameters, "9097", Me, "Category's End Date",
                                                                  "Subcategory's End Date " & latestDate.ToString("MM/dd/yyyy"),
                                                                  Nothing))
                    End If

                End If
            End If

        End Sub

#End Region

#Region " Constructors "

        ''' <summary>
        ''' With isNew True the object gets a fresh random ID, the placeholder staff IDs get new
        ''' random GUIDs, both timestamps get today's date, and the flags and name are cleared.
        ''' CategoryAssigned is set False, so the category number is required before it passes
        ''' validation. With isNew False, fields keep their type defaults and CategoryAssigned stays
        ''' True.
        ''' </summary>
        Sub New(ByVal isNew As Boolean)

            'Set defaults if new
            If isNew Then

                _ID = Guid.NewGuid
                _InsertDt = Today.Date
                _InsertStfpID = Guid.NewGuid
                _ModifyDt = Today.Date
                _ModifyStfpID = Guid.NewGuid
                _CategoryNr = 0
                _ExemptInfantFormulaIn = False
                _FormulaIn = False
                _MedicalFoodIn = False
                _Name = String.Empty
                _CashValueVoucherIn = False
                _CategoryAssigned = False

            End If 'new

        End Sub

        ''' <summary>
        ''' Leaves every field at its initializer, so CategoryAssigned is True and both product
        ''' lists are empty; CloneMe builds its copy with this constructor.
        ''' </summary>
        Sub New()


        End Sub

#End Region

#Region " Properties "

#Region " Simple Database Properties "

        Private _ID As Guid
        Public Overridable Property ID() As Guid
            Get
                Return _ID
            End Get
            Set(ByVal value As Guid)
                _ID = value
            End Set
        End Property

        Private _Name As String
        Public Overridable Property Name() As String
            Get
                Return _Name
            End Get
            Set(ByVal value As String)
                _Name = value
            End Set
        End Property

        ''' <summary>
        ''' Byte, so the number is limited to 0 to 255 and can never be negative.
        ''' </summary>
        Private _CategoryNr As Byte
        Public Overridable Property CategoryNr() As Byte
            Get
                Return _CategoryNr
            End Get
            Set(ByVal value As Byte)
                _CategoryNr = value
            End Set
        End Property

        Private _FormulaIn As Boolean
        Public Overridable Property FormulaIn() As Boolean
            Get
                Return _FormulaIn
            End Get
            Set(ByVal value As Boolean)
                _FormulaIn = value
            End Set
        End Property

        Private _ExemptInfantFormulaIn As Boolean?
        Public Overridable Property ExemptInfantFormulaIn() As Boolean?
            Get
                Return _ExemptInfantFormulaIn
            End Get
            Set(ByVal value As Boolean?)
                _ExemptInfantFormulaIn = value
            End Set
        End Property

        Private _MedicalFoodIn As Boolean?
        Public Overridable Property MedicalFoodIn() As Boolean?
            Get
                Return _MedicalFoodIn
            End Get
            Set(ByVal value As Boolean?)
                _MedicalFoodIn = value
            End Set
        End Property

        Private _InsertStfpID As Guid
        Public Overridable Property InsertStfpID() As Guid
            Get
                Return _InsertStfpID
            End Get
            Set(ByVal value As Guid)
                _InsertStfpID = value
            End Set
        End Property

        Private _InsertDt As Date
        Public Overridable Property InsertDt() As Date
            Get
                Return _InsertDt
            End Get
            Set(ByVal value As Date)
                _InsertDt = value
            End Set
        End Property

        Private _ModifyStfpID As Guid
        Public Overridable Property ModifyStfpID() As Guid
            Get
                Return _ModifyStfpID
            End Get
            Set(ByVal value As Guid)
                _ModifyStfpID = value
            End Set
        End Property

        Private _ModifyDt As Date
        Public Overridable Property ModifyDt() As Date
            Get
                Return _ModifyDt
            End Get
            Set(ByVal value As Date)
                _ModifyDt = value
            End Set
        End Property

        Private _CashValueVoucherIn As Boolean?
        Public Overridable Property CashValueVoucherIn() As Boolean?
            Get
                Return _CashValueVoucherIn
            End Get
            Set(ByVal value As Boolean?)
                _CashValueVoucherIn = value
            End Set
        End Property


#End Region

#Region " User Time Zone Conversion Properties "

        Private _EffectiveDt As System.DateTimeOffset
        Public Overridable Property EffectiveDt() As System.DateTimeOffset
            Get
                Return _EffectiveDt
            End Get
            Set(ByVal value As System.DateTimeOffset)
                _EffectiveDt = value
            End Set
        End Property

        Private _EffectiveDtAsSaved As System.DateTimeOffset
        Public Overridable Property EffectiveDtAsSaved() As System.DateTimeOffset
            Get
                Return _EffectiveDtAsSaved
            End Get
            Set(ByVal value As System.DateTimeOffset)
                _EffectiveDtAsSaved = value
            End Set
        End Property

        ''' <summary>
        ''' EffectiveDate, EndDate and Validate read only the DtDate fields. The DateTimeOffset and
        ''' AsSaved values are stored and cloned, but nothing else in this class reads them.
        ''' </summary>
        Private _EffectiveDtDate As System.DateTime
        Public Overridable Property EffectiveDtDate() As System.DateTime
            Get
                Return _EffectiveDtDate
            End Get
            Set(ByVal value As System.DateTime)
                _EffectiveDtDate = value
            End Set
        End Property

        Private _EndDt As System.DateTimeOffset
        Public Overridable Property EndDt() As System.DateTimeOffset
            Get
                Return _EndDt
            End Get
            Set(ByVal value As System.DateTimeOffset)
                _EndDt = value
            End Set
        End Property

        Private _EndDtAsSaved As System.DateTimeOffset
        Public Overridable Property EndDtAsSaved() As System.DateTimeOffset
            Get
                Return _EndDtAsSaved
            End Get
            Set(ByVal value As System.DateTimeOffset)
                _EndDtAsSaved = value
            End Set
        End Property

        Private _EndDtDate As System.DateTime
        Public Overridable Property EndDtDate() As System.DateTime
            Get
                Return _EndDtDate
            End Get
            Set(ByVal value As System.DateTime)
                _EndDtDate = value
            End Set
        End Property

        Private _ShortName As String
        Public Overridable Property ShortName() As String
            Get
                Return _ShortName
            End Get
            Set(ByVal value As String)
                _ShortName = value
            End Set
        End Property


#End Region

#Region " Collection Properties "

        ''' <summary>
        ''' Created empty with the object, so the loops and counts here work on a new instance;
        ''' assigning Nothing through the setter would make them throw.
        ''' </summary>
        Private _cProductList As ClientList(Of cProduct) = New ClientList(Of cProduct)
        Public Overridable Property cProductList() As ClientList(Of cProduct)
            Get
                Return _cProductList
            End Get
            Set(ByVal value As ClientList(Of cProduct))
                _cProductList = value
            End Set
        End Property

        ''' <summary>
        ''' Products removed from the category. They are kept so their removal can be saved, and
        ''' CheckIfSaveNeeded treats any entry here as a pending change.
        ''' </summary>
        Private _cProductDeletedList As ClientList(Of cProduct) = New ClientList(Of cProduct)
        Public Overridable Property cProductDeletedList() As ClientList(Of cProduct)
            Get
                Return _cProductDeletedList
            End Get
            Set(ByVal value As ClientList(Of cProduct))
                _cProductDeletedList = value
            End Set
        End Property


#End Region

#End Region

#Region " Methods "

        ''' <summary>
        ''' Uses the inherited isNew and isChanged flags first. Only when this object is unchanged
        ''' does it ask each product, and it stops at the first one that needs saving.
        ''' </summary>
        Public Overridable Function CheckIfSaveNeeded() As Boolean

            'Do we need to save?
            Dim BOSaveNeeded As Boolean = Me.isNew OrElse Me.isChanged

            'Check if item being edited should be saved.  If it has changed get out quickly
            If Not BOSaveNeeded Then
                For Each item As cProduct In _cProductList

                    BOSaveNeeded = item.CheckIfSaveNeeded

                    If BOSaveNeeded Then Exit For ' Quick Way Out

                Next
            End If

            ' A non-empty deleted list forces a save even if everything else is unchanged.
            Return BOSaveNeeded OrElse _cProductDeletedList.Count > 0

        End Function

        ''' <summary>
        ''' Drops products that have nothing to save, and disposes each one it drops. It returns
        ''' True only when this category is neither new nor changed and both lists end up empty, so
        ''' the caller can drop the category too.
        ''' </summary>
        Public Overridable Function RemoveUnchanged() As Boolean

            Dim CompletelyRemoved As Boolean = Not (Me.isNew OrElse Me.isChanged)

            Dim i As Integer = 0
            ' The index advances only when an item is kept, because RemoveAt shifts the next item
            ' into the same slot. Example: with products A, B, C where only A is removable, A is
            ' removed and B becomes index 0; then B and C are kept and i ends at 2.
            While i <= _cProductList.Count - 1
                If _cProductList(i).RemoveUnchanged Then
                    Dim item As cProduct = _cProductList(i)
                    _cProductList.RemoveAt(i)
                    item.Dispose()
                Else
                    i += 1
                    CompletelyRemoved = False
                End If

            End While

            i = 0
            While i <= _cProductDeletedList.Count - 1

                'If we had to do stuff then we cant totally remove
                If _cProductDeletedList(i).isNew Then
                    Dim item As cProduct = _cProductDeletedList(i)
                    _cProductDeletedList.RemoveAt(i)
                    item.Dispose()
                Else
                    i += 1
                    CompletelyRemoved = False
                End If
            End While

            Return CompletelyRemoved

        End Function

        ''' <summary>
        ''' Field-by-field copy built on the parameterless constructor. Each product is copied
        ''' through its own CloneMe. The deleted list and the SubCtgBB values are not copied, and
        ''' CategoryAssigned is not copied, so the clone's flag is True.
        ''' </summary>
        Public Overridable Function CloneMe() As cFoodCategory

            Dim newFoodCategory As New cFoodCategory
            newFoodCategory.ID = Me._ID
            newFoodCategory.Name = Me._Name
            newFoodCategory.CategoryNr = Me._CategoryNr
            newFoodCategory.FormulaIn = Me._FormulaIn
            newFoodCategory.ExemptInfantFormulaIn = Me._ExemptInfantFormulaIn
            newFoodCategory.MedicalFoodIn = Me._MedicalFoodIn
            newFoodCategory.InsertStfpID = Me._InsertStfpID
            newFoodCategory.InsertDt = Me._InsertDt
            newFoodCategory.ModifyStfpID = Me._ModifyStfpID
            newFoodCategory.ModifyDt = Me._ModifyDt
            newFoodCategory.CashValueVoucherIn = Me._CashValueVoucherIn
            newFoodCategory.EffectiveDt = Me._EffectiveDt
            newFoodCategory.EffectiveDtAsSaved = Me._EffectiveDtAsSaved
            newFoodCategory.EffectiveDtDate = Me._EffectiveDtDate
            newFoodCategory.EndDt = Me._EndDt
            newFoodCategory.EndDtAsSaved = Me._EndDtAsSaved
            newFoodCategory.EndDtDate = Me._EndDtDate
            newFoodCategory.ShortName = Me._ShortName

            For Each x As cProduct In Me._cProductList
                newFoodCategory.cProductList.Add(x.CloneMe)
            Next

            Return newFoodCategory

        End Function

#End Region

    End Class

    ''' <summary>
    ''' Carrier object that pairs a list of categories and a list of removed categories with a slot
    ''' for an exception. Both lists start empty.
    ''' </summary>
    Public Class cFoodCategoryEntity
        Inherits Object

#Region " Public Variables/Structures "

#End Region

#Region " Constructors "



#End Region

#Region " Properties "

        ''' <summary>
        ''' Holds an exception alongside the lists. Nothing in this class sets or reads it.
        ''' </summary>
        Private _entityException As System.Exception
        Public Overridable Property EntityException() As System.Exception
            Get
                Return _entityException
            End Get
            Set(ByVal value As System.Exception)
                _entityException = value
            End Set
        End Property

        Private _cFoodCategoryList As ClientList(Of cFoodCategory) = New ClientList(Of cFoodCategory)
        Public Overridable Property cFoodCategoryList() As ClientList(Of cFoodCategory)
            Get
                Return _cFoodCategoryList
            End Get
            Set(ByVal value As ClientList(Of cFoodCategory))
                _cFoodCategoryList = value
            End Set
        End Property

        Private _cFoodCategoryDeletedList As ClientList(Of cFoodCategory) = New ClientList(Of cFoodCategory)
        Public Overridable Property cFoodCategoryDeletedList() As ClientList(Of cFoodCategory)
            Get
                Return _cFoodCategoryDeletedList
            End Get
            Set(ByVal value As ClientList(Of cFoodCategory))
                _cFoodCategoryDeletedList = value
            End Set
        End Property

#End Region

    End Class

End Namespace
