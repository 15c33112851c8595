' Extends the user-level order master with purchase-order and attention-customer handling. When
' the first product is added to a new order, a PO number is looked up for the bill-to customer and
' that product's class. When commands are gathered for saving, a new or changed PO number with no
' matching current record is added as an insert into the purchase-order table. The attention
' customer's address detail is cached, and that cache is cleared whenever an attention id setter
' changes its value. Setting customer info defaults the attention customer to the bill customer;
' when the two differ, the issue class at the end of the file asks whether to copy the bill
' customer over.
Imports TIMSS.Common.ExceptionManagement
Imports TIMSS.Enumerations
Imports System.Runtime.Serialization
Imports TIMSS.API.Core
Imports TIMSS.API.Core.Validation
Imports TIMSS.API.OrderInfo
Imports TIMSS.API.CustomerInfo
Imports TIMSS.API.User.OrderInfo
Imports TIMSS.DataAccess
Imports TIMSS.Interfaces
Imports TIMSS.SqlObjects
Imports ICustomer = TIMSS.API.User.CustomerInfo.ICustomer

Namespace OrderInfo
    <Serializable()> Public Class OrderMaster
        Inherits TIMSS.API.User.OrderInfo.OrderMaster
        Implements TIMSS.API.UserMSECPERSONIFY.OrderInfo.IOrderMaster

#Region "Private Variables"
        ''' <summary>
        ''' One-shot flag shared by Validate and IsCustomerCreditValid. Validate sets it when a PO
        ''' number is present, and the next IsCustomerCreditValid call clears it and returns False.
        ''' </summary>
        Private _IsCustomerCreditValidCalledFromValidate As Boolean
        ''' <summary>
        ''' Cache for AttentionAddressDetailInfo. It is filled lazily by the getter and reset to
        ''' Nothing by the three attention id setters whenever their value actually changes, so a
        ''' stale address is never returned after the attention customer or address is switched.
        ''' </summary>
        Private _AttentionAddressDetailInfo As ICustomerAddressDetail = Nothing

#End Region

#Region " New "

        ''' <summary>
        ''' Each constructor only forwards to the base class. This one lets the Serializable type be
        ''' rebuilt from serialized data.
        ''' </summary>
        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByVal Container As IBusinessObjectCollection, ByVal Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByVal Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

        Public Overloads ReadOnly Property AttentionCustomerInfo() As TIMSS.API.CustomerInfo.ICustomer _
        Implements TIMSS.API.UserMSECPERSONIFY.OrderInfo.IOrderMaster.AttentionCustomerInfo
            Get
                ' Reads the value through the base class's name-based Getter and casts it to the
                ' customer-info interface. The address detail lookup below depends on it.
                Return CType(MyBase.Getter("AttentionCustomerInfo"), TIMSS.API.CustomerInfo.ICustomer)
            End Get
        End Property


#Region " Properties "

        Public Overridable Overloads ReadOnly Property AttentionAddressDetailInfo As TIMSS.API.CustomerInfo.ICustomerAddressDetail _
        Implements TIMSS.API.UserMSECPERSONIFY.OrderInfo.IOrderMaster.AttentionAddressDetailInfo
            Get

                Dim oCollection As TIMSS.API.Core.IBusinessObject() = Nothing
                ' The lookup runs only while the cache is empty and an attention customer is set.
                ' A failed lookup leaves the cache at Nothing, so the next read tries again.
                If (_AttentionAddressDetailInfo Is Nothing) AndAlso (AttentionCustomerInfo IsNot Nothing) Then

                    oCollection = AttentionCustomerInfo.GetAddressDetailArray(UserDefinedAttentionAddressId)
                    ' Only an unambiguous match is cached. Zero rows or several rows for the
                    ' attention address id leave the result at Nothing.
                    If (oCollection IsNot Nothing) AndAlso (oCollection.Length = 1) Then
                        _AttentionAddressDetailInfo = CType(oCollection(0), TIMSS.API.CustomerInfo.ICustomerAddressDetail)
                    End If

                End If

                Return _AttentionAddressDetailInfo

            End Get
        End Property


        Public Overrides Property UserDefinedAttentionAddressId As Long
            Get
                Return MyBase.UserDefinedAttentionAddressId
            End Get
            Set(Value As Long)
                ' The cache is cleared only on a real change, so assigning the same id again keeps
                ' the already resolved address detail.
                If MyBase.UserDefinedAttentionAddressId <> Value Then
                    _AttentionAddressDetailInfo = Nothing
                End If

                MyBase.UserDefinedAttentionAddressId = Value

            End Set
        End Property
        Public Overrides Property UserDefinedAttentionMasterCustomerId As String
            Get
                Return MyBase.UserDefinedAttentionMasterCustomerId
            End Get
            Set(Value As String)

                If UserDefinedAttentionMasterCustomerId <> Value Then
                    _AttentionAddressDetailInfo = Nothing
                End If

                MyBase.UserDefinedAttentionMasterCustomerId = Value
            End Set
        End Property
        Public Overrides Property UserDefinedAttentionSubcustomerId As Integer
            Get
                Return MyBase.UserDefinedAttentionSubcustomerId
            End Get
            Set(Value As Integer)
                If UserDefinedAttentionSubcustomerId <> Value Then
                    _AttentionAddressDetailInfo = Nothing
                End If

                MyBase.UserDefinedAttentionSubcustomerId = Value
            End Set
        End Property

#End Region

#Region "Public methods"
        Public Overrides Function AddProduct(ProductId As Long) As TIMSS.API.OrderInfo.IOrderDetails
            Dim oDetails As TIMSS.API.OrderInfo.IOrderDetails = Nothing
            Dim blnIsFirstProduct As Boolean = False
            Dim blnDisableNotifyPropertyChange As Boolean = False

            ' Measured before the base call adds the product, so Details.Count reflects the order
            ' as it was. The PO suggestion applies only to a new order with a bill-to customer and
            ' no detail line yet, that is, to its first product.
            blnIsFirstProduct = (Me.IsNewObjectFlag _
                                 AndAlso (Me.Details IsNot Nothing) _
                                 AndAlso (Me.Details.Count = 0) _
                                 AndAlso (Me.BillToCustomer IsNot Nothing))


            oDetails = MyBase.AddProduct(ProductId)

            ' The PO number is filled only when the base call actually produced detail lines and
            ' the order qualified as above.
            If ((oDetails IsNot Nothing) AndAlso (oDetails.Count > 0)) AndAlso blnIsFirstProduct Then

                ' Notifications are switched on just for the PONumber assignment so that the
                ' change is announced. Afterwards the caller's previous setting is restored,
                ' whatever it was.
                blnDisableNotifyPropertyChange = Me.DisableNotifyPropertyChange
                Me.DisableNotifyPropertyChange = False

                ' Uses the first detail line, the product just added, to pick the PO number by
                ' that product's subsystem and class. An empty string is assigned when no single
                ' active PO is found.
                Me.PONumber = GetPONumber(Me.BillMasterCustomerId, Me.BillSubCustomerId, Me.Details(0).Product.SubsystemString, Me.Details(0).Product.ProductClassCodeString)

                Me.DisableNotifyPropertyChange = blnDisableNotifyPropertyChange

            End If

            Return oDetails
        End Function

        Public Overrides Sub Validate()

            ' A blank or whitespace PO number leaves the flag untouched, so credit checking keeps
            ' its base behaviour in that case.
            If Not String.IsNullOrWhiteSpace(PONumber) Then
                _IsCustomerCreditValidCalledFromValidate = True
            End If

            MyBase.Validate()

        End Sub


        Public Overrides Function GetCommands() As IRequestSet
            Dim oRequestSet As RequestSet = CType(MyBase.GetCommands, RequestSet)
            Dim oRequest As TIMSS.Interfaces.IRequest

            Dim dtExistingPurchaseOrderBeginDate As DateTime = DateTime.MinValue

            ' A PO row is considered only when the order is new or its PONumber was edited, and
            ' the number is not blank. Unchanged existing orders add nothing.
            If (Me.IsNewObjectFlag OrElse Me.IsPropertyValueChanged("PONumber")) AndAlso _
                        Not String.IsNullOrWhiteSpace(Me.PONumber) Then

                dtExistingPurchaseOrderBeginDate = PurchaseOrderExists(Me.PONumber)

                ' Nothing here is the default DateTime, meaning no matching PO was found. A new PO
                ' row is inserted when there is no match, or when the match starts after today.
                ' For example, if the match begins in five days, a row starting today is inserted,
                ' ending in four days.
                If (dtExistingPurchaseOrderBeginDate = Nothing) OrElse (dtExistingPurchaseOrderBeginDate > TIMSS.Global.ServerDateTime.Date) Then

                    oRequest = CreateNewPurchaseOrder(dtExistingPurchaseOrderBeginDate)
                    ' CreateNewPurchaseOrder returns Nothing when no PO type can be resolved for
                    ' the first product's class. In that case no insert is queued.
                    If (oRequest IsNot Nothing) Then
                        oRequestSet.Add(oRequest)
                    End If

                End If
            End If

            Return oRequestSet
        End Function

        Public  Overrides Function SetCustomerInfo(Optional IsBillCustomer As Boolean = False) As Boolean 

            Dim bIsValid As Boolean = False
            Dim strPurchaseOrderIssueKey As String


            bIsValid = MyBase.SetCustomerInfo(IsBillCustomer)

            ' When the base call succeeds and no attention customer is set yet, the bill customer,
            ' sub-customer, address and primary email become the attention values. The setters
            ' used here also clear the cached address detail.
            If bIsValid AndAlso String.IsNullOrWhiteSpace(UserDefinedAttentionMasterCustomerId) AndAlso
               Not String.IsNullOrWhiteSpace(CStr(BillSubCustomerId)) Then

                UserDefinedAttentionMasterCustomerId = BillMasterCustomerId
                UserDefinedAttentionSubcustomerId = BillSubCustomerId
                UserDefinedAttentionAddressId = BillAddressId
                UserDefinedAttentionEmailAddress = BillToCustomer.PrimaryEmailAddress

            End If

            If bIsValid Then

                ' The issue is raised only for a bill-customer update where the attention customer
                ' differs from the bill customer in master id or sub-customer id.
                If IsBillCustomer AndAlso
                Not(TIMSS.Common.Utilities.StringsEqual(BillMasterCustomerId, UserDefinedAttentionMasterCustomerId, True) AndAlso
                    BillSubCustomerId = UserDefinedAttentionSubcustomerId) Then

                    ' The key is computed from this order so that the issue just added can be
                    ' looked up and then removed by the same key.
                    strPurchaseOrderIssueKey = DiffernetBillAndAttentionCustomerIssue.GetKey(Me)
                    ValidationIssues.Add(New DiffernetBillAndAttentionCustomerIssue(Me))

                    ' The bill values are copied only if the issue was answered with the update
                    ' response. Any other answer, or no answer, keeps the current attention
                    ' customer.
                    If ValidationIssues(strPurchaseOrderIssueKey).Responded AndAlso ValidationIssues(strPurchaseOrderIssueKey).Response.StandardResponseValue = StandardResponseEnum.UpdateAttentionMaterCustomerIdToBillMasterCustomerId Then

                        UserDefinedAttentionMasterCustomerId = BillMasterCustomerId
                        UserDefinedAttentionSubcustomerId = BillSubCustomerId
                        UserDefinedAttentionAddressId = BillAddressId
                        UserDefinedAttentionEmailAddress = BillToCustomer.PrimaryEmailAddress

                    End If

                    ' The issue is removed whatever the answer was, so it never stays in
                    ' ValidationIssues after this call.
                    ValidationIssues.Remove(strPurchaseOrderIssueKey)
                End If
            End If

            Return bIsValid
        End Function
#End Region

#Region " Private Methods "


        ''' <summary>
        ''' Finds the purchase order number for a customer and a product class. The result is empty
        ''' when there is not exactly one match or when the query throws.
        ''' </summary>
        Private Function GetPONumber(strMasterCustomerId As String, iSubCustomerId As Integer, strSubSystem As String, _
                                     strProductClassCode As String) As String

            Dim strProductClassPONumber As String = String.Empty
            Dim oQuery As ISelectRequest
            Dim oQueryResult As TIMSS.SqlObjects.IQueryResult


            Try
                oQuery = New SelectRequest("PO_NUMBER")
                oQuery.Tables.Add("USR_PURCHASE_ORDER_NO")
                oQuery.Tables.Add("APP_CODE")

                ' Links each PO row to its product-class code: the row's PO_TYPE must equal the
                ' code's OPTION_3. PurchaseOrderExists and CreateNewPurchaseOrder use the same
                ' link.
                Dim poJoin As New TableJoin("JoinType", "USR_PURCHASE_ORDER_NO", "APP_CODE")
                poJoin.ColumnJoins.Add("PO_TYPE", "OPTION_3")
                oQuery.TableJoins.Add(poJoin)

                oQuery.Tables("USR_PURCHASE_ORDER_NO").ResultColumns.Add("PO_NUMBER")

                oQuery.Parameters.Add(New ParameterItem("APP_CODE", "TYPE", "TYPE", "PRODUCT_CLASS"))
                oQuery.Parameters.Add(New ParameterItem("APP_CODE", "SUBSYSTEM", "SUBSYSTEM", strSubSystem))
                oQuery.Parameters.Add(New ParameterItem("APP_CODE", "CODE", "CODE", strProductClassCode))
                oQuery.Parameters.Add(New ParameterItem("APP_CODE", "ACTIVE_FLAG", "ACTIVE_FLAG", "Y"))
                oQuery.Parameters.Add(New ParameterItem("USR_PURCHASE_ORDER_NO", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", strMasterCustomerId))
                oQuery.Parameters.Add(New ParameterItem("USR_PURCHASE_ORDER_NO", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", iSubCustomerId))
                ' The PO must already have begun, meaning its BEGIN_DATE is on or before today's
                ' server date.
                oQuery.Parameters.Add(New ParameterItem("USR_PURCHASE_ORDER_NO", "BEGIN_DATE", "BEGIN_DATE", TIMSS.Global.ServerDateTime.Date, ParameterDirection.Input, QueryOperatorType.LessThanEquals))

                ' These two END_DATE parameters, joined by Or, accept a PO that ends today or
                ' later, or one that has no end date.
                oQuery.Parameters.Add(New ParameterItem("USR_PURCHASE_ORDER_NO", "END_DATE", "END_DATE1", TIMSS.Global.ServerDateTime.Date, ParameterDirection.Input, QueryOperatorType.GreaterThanEquals, ConjunctionType.And, True))
                oQuery.Parameters.Add(New ParameterItem("USR_PURCHASE_ORDER_NO", "END_DATE", "END_DATE2", TIMSS.Global.ServerDateTime.Date, ParameterDirection.Input, QueryOperatorType.IsNull, ConjunctionType.Or, False, True))

                oQueryResult = TIMSS.Global.App.Execute(oQuery)

                If oQueryResult.Success AndAlso
                    (oQueryResult.DataSet IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables.Count > 0) _
                    AndAlso (oQueryResult.DataSet.Tables("PO_NUMBER") IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables("PO_NUMBER").Rows IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables("PO_NUMBER").Rows.Count = 1) Then

                    strProductClassPONumber = CStr(oQueryResult.DataSet.Tables("PO_NUMBER").Rows(0).Item("PO_NUMBER"))

                End If

            Catch ex As Exception

                strProductClassPONumber = String.Empty
            End Try

            Return strProductClassPONumber

        End Function

        ''' <summary>
        ''' Returns the begin date of a PO row with this number for the bill customer and the first
        ''' product's class. It returns the default DateTime when there are no details, no product
        ''' class, no row, or the date cannot be parsed.
        ''' </summary>
        Private Function PurchaseOrderExists(poNumber As String) As DateTime

            Dim oQuery As SelectRequest = Nothing
            Dim oQueryResult As TIMSS.SqlObjects.IQueryResult
            Dim poBeginDate As DateTime = Nothing

            If (Me.Details IsNot Nothing) AndAlso (Me.Details.Count > 0) AndAlso (Me.Details(0).Product IsNot Nothing) AndAlso
                (Not String.IsNullOrEmpty(Me.Details(0).Product.ProductClassCodeString)) Then
                oQuery = New SelectRequest("oSelectRequest")
                ' Only one row is fetched, namely the first one in BEGIN_DATE order.
                oQuery.MaxRows = 1
                oQuery.Tables.Add("USR_PURCHASE_ORDER_NO", "USR_PURCHASE_ORDER_NO")
                oQuery.Tables.Add("APP_CODE", "APP_CODE")

                oQuery.TableJoins.Add("USR_PURCHASE_ORDER_NO_APP_CODE", "USR_PURCHASE_ORDER_NO", "APP_CODE")
                oQuery.TableJoins("USR_PURCHASE_ORDER_NO_APP_CODE").ColumnJoins.Add("PO_TYPE", "OPTION_3")

                oQuery.Tables("USR_PURCHASE_ORDER_NO").ResultColumns.Add("BEGIN_DATE")

                oQuery.QueryParameters.Add("USR_PURCHASE_ORDER_NO", "MASTER_CUSTOMER_ID", "MASTER_CUSTOMER_ID", Me.BillMasterCustomerId)
                oQuery.QueryParameters.Add("USR_PURCHASE_ORDER_NO", "SUB_CUSTOMER_ID", "SUB_CUSTOMER_ID", Me.BillSubCustomerId)
                oQuery.QueryParameters.Add("USR_PURCHASE_ORDER_NO", "PO_NUMBER", "PO_NUMBER", poNumber)

                oQuery.QueryParameters.Add("APP_CODE", "SUBSYSTEM", "SUBSYSTEM", Me.Details(0).Subsystem)
                oQuery.QueryParameters.Add("APP_CODE", "TYPE", "TYPE", "PRODUCT_CLASS")
                oQuery.QueryParameters.Add("APP_CODE", "CODE", "CODE", Me.Details(0).Product.ProductClassCodeString)

                oQuery.QueryParameters.Add("USR_PURCHASE_ORDER_NO", "CURRENT_FLAG", "CURRENT_FLAG", "Y")

                ' The wrapping set on the next three lines groups the filter as (CURRENT_FLAG =
                ' 'Y' Or BEGIN_DATE > today). This matches a current PO, or one that starts in the
                ' future.
                oQuery.QueryParameters.Add("USR_PURCHASE_ORDER_NO", "BEGIN_DATE", "BEGIN_DATE", TIMSS.Global.ServerDateTime.Date, ParameterDirection.Input, QueryOperatorType.GreaterThan)
                oQuery.QueryParameters("CURRENT_FLAG").ParentheseOpen = True
                oQuery.QueryParameters("BEGIN_DATE").ConjunctionType = ConjunctionType.Or
                oQuery.QueryParameters("BEGIN_DATE").ParentheseClose = True


                oQuery.OrderByColumns.Add("USR_PURCHASE_ORDER_NO", "BEGIN_DATE", True)

                oQueryResult = TIMSS.Global.App.Execute(oQuery)

                If (oQueryResult.Success AndAlso
                    (oQueryResult.DataSet IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables("oSelectRequest") IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables("oSelectRequest").Rows IsNot Nothing) _
                    AndAlso (oQueryResult.DataSet.Tables("oSelectRequest").Rows.Count > 0)) Then

                    ' If TryParse fails, poBeginDate is set to DateTime.MinValue. The caller then
                    ' treats the PO as not existing.
                    Date.TryParse(CStr(oQueryResult.DataSet.Tables("oSelectRequest").Rows(0).Item("BEGIN_DATE")), poBeginDate)

                End If

            End If

            Return poBeginDate

        End Function

        ''' <summary>
        ''' Builds the insert for a new PO row that starts today. It returns Nothing when the first
        ''' product's PO type cannot be resolved.
        ''' </summary>
        Private Function CreateNewPurchaseOrder(poBeginDate As DateTime) As TIMSS.Interfaces.IRequest

            Dim oRequest As InsertRequest = Nothing
            Dim strProductClassPurchaseOrderType As String = String.Empty
            Dim oApplicationCode As TIMSS.API.User.ApplicationInfo.ApplicationCode

            If (Me.Details IsNot Nothing) AndAlso (Me.Details.Count >= 1) AndAlso (Me.Details(0).Product IsNot Nothing) Then
                ' The PO type is found in two cache steps. First the product-class code for the
                ' first detail's subsystem is read. Its Option3 is then looked up as a
                ' PURCHASE_ORDER_TYPE code under USR. Either step returning Nothing leaves the
                ' type empty.
                oApplicationCode =
                   CType(CachedApplicationData.ApplicationDataCache.ApplicationCode(Me.Details(0).Subsystem, "PRODUCT_CLASS", Me.Details(0).Product.ProductClassCodeString), TIMSS.API.User.ApplicationInfo.ApplicationCode)
                If (oApplicationCode IsNot Nothing) Then
                    oApplicationCode =
                        CType(CachedApplicationData.ApplicationDataCache.ApplicationCode("USR", "PURCHASE_ORDER_TYPE", oApplicationCode.Option3), TIMSS.API.User.ApplicationInfo.ApplicationCode)

                    If (oApplicationCode IsNot Nothing) Then
                        strProductClassPurchaseOrderType = oApplicationCode.Code
                    End If

                End If
            End If

            If Not String.IsNullOrEmpty(strProductClassPurchaseOrderType) Then

                oRequest = New InsertRequest
                With oRequest
                    .TableName = "USR_PURCHASE_ORDER_NO"
                    ' Each value is passed through QuoteString before being added as a column.
                    ' Dates are first put into invariant format.
                    .AddColumn("MASTER_CUSTOMER_ID", TIMSS.Common.Functions.QuoteString(Me.BillToCustomer.MasterCustomerId))
                    .AddColumn("SUB_CUSTOMER_ID", TIMSS.Common.Functions.QuoteString(CStr(Me.BillToCustomer.SubCustomerId)))
                    .AddColumn("PO_NUMBER", TIMSS.Common.Functions.QuoteString(Me.PONumber))
                    .AddColumn("PO_TYPE", TIMSS.Common.Functions.QuoteString(strProductClassPurchaseOrderType))
                    .AddColumn("BEGIN_DATE", TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(TIMSS.Global.ServerDateTime.Date)))

                    ' When a later-starting PO with the same number exists, the new row ends the
                    ' day before that one begins, so the two do not overlap. Otherwise no END_DATE
                    ' column is written.
                    If (poBeginDate > TIMSS.Global.ServerDateTime.Date) Then
                        .AddColumn("END_DATE", TIMSS.Common.Functions.QuoteString(TIMSS.Common.Functions.InvariantDateFormat(poBeginDate.AddDays(-1))))
                    End If

                    .AddColumn("ADDOPER", TIMSS.Common.Functions.QuoteString(TIMSS.Global.App.Context.UserId))

                End With

            End If

            Return oRequest

        End Function

        ''' <summary>
        ''' If Validate has set the flag, this call clears it and returns False without asking the
        ''' base class. Every other call defers to the base implementation.
        ''' </summary>
        Public Overrides Function IsCustomerCreditValid() As Boolean
            If _IsCustomerCreditValidCalledFromValidate = True Then
                _IsCustomerCreditValidCalledFromValidate = False
                Return False
            Else
                Return MyBase.IsCustomerCreditValid()
            End If
        End Function


#End Region

    End Class


    ''' <summary>
    ''' A warning issue that requires a response. It offers to overwrite the attention customer with
    ''' the bill customer, and SetCustomerInfo adds it and removes it again within the same call.
    ''' </summary>
    <Serializable()> _
Public Class DiffernetBillAndAttentionCustomerIssue
        Inherits IssueBase
#Region "Private Variables"
        Private oResponse As IssueResponse
#End Region

#Region " New "
        Sub New(ByVal BusinessObject As IBusinessObject)
            MyBase.New(BusinessObject)
            Severity = IssueSeverityEnum.Warning
            ResponseRequired = True
            Caption = "Different Bill and Attention Customer Issue"
            Message = "Attention Customer is different than Bill Customer. What do you want to do? "
            ' Updating the attention customer is the first response and also the default response.
            oResponse = New IssueResponse(StandardResponseEnum.UpdateAttentionMaterCustomerIdToBillMasterCustomerId, ,
                                          "Update Attention Customer to be same as Bill Customer.")
            Responses.Add(oResponse)
            Responses.DefaultResponse = oResponse

            oResponse = New IssueResponse(StandardResponseEnum.DoNotUpdateAttentionMasterCustomerId, , "Do not update Attention Customer.")
            Responses.Add(oResponse)
        End Sub
#End Region

#Region " Shared "
        ''' <summary>
        ''' The key combines the business object's Guid with this type's full name, so there is at
        ''' most one such issue key per order. SetCustomerInfo uses it to read the response and
        ''' remove the issue.
        ''' </summary>
        Public Shared Function GetKey(ByVal BusinessObject As IBusinessObject) As String
            Return (String.Format("{0}:{1}:", BusinessObject.Guid, GetType(DiffernetBillAndAttentionCustomerIssue).FullName))
        End Function
#End Region
    End Class
End Namespace
