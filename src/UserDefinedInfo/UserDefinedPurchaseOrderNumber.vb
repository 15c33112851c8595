Imports TIMSS.API.Core
Imports TIMSS.API.User
Imports TIMSS.API.User.CustomerInfo
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common


Namespace UserDefinedInfo

    <Serializable()> _
    Public Class UserDefinedPurchaseOrderNumber
        Inherits User.UserDefinedInfo.UserDefinedPurchaseOrderNumber

#Region "Class Inheritance"

        Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New
        End Sub


        Public Sub New(ByRef Container As IBusinessObjectCollection)
            MyBase.New(Container)
        End Sub

        Public Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As DataRow)
            MyBase.New(Container, Row)
        End Sub

        Public Sub New(ByRef Schema As ISchema)
            MyBase.New(Schema)
        End Sub

#End Region

#Region "Validation"

        ''' <summary>
        ''' Base validation runs first, then the date rules for this purchase order number.
        ''' </summary>
        Public Overrides Sub Validate()
            MyBase.Validate()
            ValidateDates()

        End Sub

        Public Overrides Property PONumber As String
            Get
                Return MyBase.PONumber
            End Get
            Set(value As String)
                ' Blank or whitespace-only values are ignored and the previous number is kept.
                ' This setter can never clear PONumber.
                If Not String.IsNullOrWhiteSpace(value) Then
                    MyBase.PONumber = value
                End If
            End Set

        End Property

        ''' <summary>
        ''' An overlap is any other record on the same parent Customer with the same PONumber, the
        ''' same PO type and date ranges that overlap. The ObjectUniqueId check keeps the record
        ''' from matching itself. Without a Customer parent, the overlap rule is asserted as False.
        ''' An EndDate equal to Date.MinValue counts as no end date, so only a set end
        ''' date before BeginDate is flagged.
        ''' </summary>
        Private Sub ValidateDates()

            Dim oParentCustomer As Customer = Nothing
            Dim bIsDateOverlap As Boolean = False
            If ParentObject IsNot Nothing AndAlso TypeOf (ParentObject) Is Customer Then
                oParentCustomer = ParentObject
                If oParentCustomer.UserDefinedPurchaseOrderNumbers IsNot Nothing AndAlso oParentCustomer.UserDefinedPurchaseOrderNumbers.Count > 0 Then
                    bIsDateOverlap = (From oPurchaseOrderNumber As UserDefinedPurchaseOrderNumber In oParentCustomer.UserDefinedPurchaseOrderNumbers
                                     Where oPurchaseOrderNumber.PONumber = Me.PONumber _
                                        AndAlso Utilities.StringsEqual(oPurchaseOrderNumber.POTypeString, POTypeString, True) _
                                        AndAlso oPurchaseOrderNumber.ObjectUniqueId <> ObjectUniqueId _
                                       AndAlso OBNORACommon.IsDateOverlap(oPurchaseOrderNumber.BeginDate, oPurchaseOrderNumber.EndDate, Me.BeginDate, Me.EndDate)
                               ).Any
                End If
            End If

            PONumberDateOverlappingValidationIssues.Assert(bIsDateOverlap, Me)


            'enddate cannot occur before begin date
            PONumberValidationIssues.Assert(Me.EndDate <> Date.MinValue AndAlso Me.BeginDate > Me.EndDate, Me)

        End Sub

#End Region

    End Class

End Namespace
