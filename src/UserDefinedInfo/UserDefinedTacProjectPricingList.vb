' Validates a project's price rows so that prices sharing product, rate structure, rate code and
' currency form a date sequence. Validate calls ValidateDates, which sorts the list by begin date,
' newest first, then checks each row against the next one through IsDateValid. That method asserts
' date issues, closes an older price the day before a newer one begins, and uses SetEndDate to
' align end dates with rows deleted from the dataset. Date edits are written to each row's
' SourceRow.
Imports TIMSS.API.Core
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports TIMSS.Enumerations
Imports TIMSS.Common
Imports TIMSS.API.Base.ProductInfo

Namespace UserDefinedInfo

    <Serializable()> Public Class UserDefinedTacProjectPricingList
        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectPricingList

#Region "Constructors"

        Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub


        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region "Methods"

        Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectPricing

            Dim oUserDefinedTacProjectPricing As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectPricing
            oUserDefinedTacProjectPricing = MyBase.AddNew()

            ' A Detached new row is added to its own table so it becomes Added and is saved with
            ' the dataset.
            If oUserDefinedTacProjectPricing.SourceRow.RowState = DataRowState.Detached Then
                Me.Dataset.Tables(oUserDefinedTacProjectPricing.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacProjectPricing.SourceRow)
            End If
            Return oUserDefinedTacProjectPricing
        End Function

#End Region

#Region "Schema"

        Protected Overrides Sub InitializeSchema()
            MyBase.InitializeSchema()
            Dim oListPropertyInfo As ListPropertyInfo
            ' Zero-or-one navigation to a project rate code, joined on project, product, rate
            ' structure and rate code, each pair flagged SetBothways; IsDateValid reads a
            ' rate-code pricing list through this row's UserDefinedTacProjectRateCode member.
            oListPropertyInfo = New ListPropertyInfo()
            With oListPropertyInfo
                .Name = "UserDefinedTacProjectRateCode"
                .Type = GetType(TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectRateCode)
                .PropertyType = Enumerations.PropertyTypeEnum.ListProperty
                .Caption = "UserDefinedTacProjectRateCode"
                .Description = ""
                .IsValueType = False

                .Relationship.TargetCollectionInterface = GetType(TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectRateCodes)
                .Relationship.MinOccurs = 0
                .Relationship.MaxOccurs = 1


                .Relationship.Add(New RelationshipPair("ProjectId", "ProjectId", True, Enumerations.ValuePropogationFlags.SetBothways))
                .Relationship.Add(New RelationshipPair("ProductId", "ProductId", True, Enumerations.ValuePropogationFlags.SetBothways))
                .Relationship.Add(New RelationshipPair("RateStructure", "RateStructure", True, Enumerations.ValuePropogationFlags.SetBothways))
                .Relationship.Add(New RelationshipPair("RateCode", "RateCode", True, Enumerations.ValuePropogationFlags.SetBothways))
                .Relationship.RelationshipType = Enumerations.RelationshipTypeEnum.OneToOne
                .AccessModifier = AccessModifiers.Private_Modifier
            End With
            Schema.Add(oListPropertyInfo)
            Schema.Add(New DecimalValuePropertyInfo() With {
                .Name = "QuarterHourRate",
                .ColumnName = Nothing,
                .Type = GetType(System.Decimal),
                .PropertyType = PropertyTypeEnum.ValueProperty,
                .Caption = "Quarter Hour Rate",
                .Description = "Quarter Hour Rate.",
                .IsValueType = True,
                .AccessModifier = AccessModifiers.Private_Modifier,
                .DefaultValue = 0,
                .MinValue = 0
            })

        End Sub

#End Region

#Region "Validation"

        ''' <summary>
        ''' Date checks run first so the issues they assert and the end dates they rewrite are in
        ''' place before the base rules run; the result comes from the base alone.
        ''' </summary>
        Protected Overrides Function Validate() As Boolean
            ValidateDates()
            Return MyBase.Validate()
        End Function
        'MSC-713
        Private Sub ValidateDates()
            Dim oUniqueKeyList As ArrayList = GetKeyList()
            ' Newest begin date first, so the item after any row is the nearest older price;
            ' IsDateValid depends on this order when it reads the neighbour by index.
            Me.Sort("PriceBeginDate", ListSortDirection.Descending)
            For outerLoopKey As Integer = 0 To oUniqueKeyList.Count - 1
                Dim sUniqueKeys() As String
                ' Only fields 2 to 4 of the key (rate structure, rate code, currency) are compared
                ' below, so keys differing only in project or product revisit the same rows.
                sUniqueKeys = Split(CType(oUniqueKeyList.Item(outerLoopKey), String), ",")
                For innerLoop As Integer = 0 To Me.Count - 1
                    Dim oUserDefinedTacProjectPricing As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacProjectPricing
                    oUserDefinedTacProjectPricing = Me.Item(innerLoop)

                    If Utilities.StringsEqual(oUserDefinedTacProjectPricing.RateStructure, sUniqueKeys(2)) _
                    AndAlso Utilities.StringsEqual(oUserDefinedTacProjectPricing.RateCode, sUniqueKeys(3)) _
                    AndAlso Utilities.StringsEqual(oUserDefinedTacProjectPricing.CurrencyCodeString, sUniqueKeys(4)) Then
                        ' The whole scan ends at the first row for which IsDateValid returns
                        ' False, leaving later rows and keys unchecked in this call.
                        If Not IsDateValid(Me.Item(innerLoop), innerLoop) Then
                            Return
                        End If
                    End If
                Next
            Next
        End Sub
        'MSC-713
        Private Function GetKeyList() As ArrayList
            Dim tempKeys As New ArrayList
            Dim sUniqueKeys As String
            For Each oUserDefinedTacProjectPricing As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectPricing In Me
                sUniqueKeys = oUserDefinedTacProjectPricing.ProjectId &
                               "," & oUserDefinedTacProjectPricing.ProductId &
                               "," & oUserDefinedTacProjectPricing.RateStructure &
                               "," & oUserDefinedTacProjectPricing.RateCode &
                               "," & oUserDefinedTacProjectPricing.CurrencyCodeString
                ' Contains compares strings by value, so identical combinations collapse into one
                ' key kept in first-seen order; three rows where two share all five fields yield
                ' two keys.
                If tempKeys.Count = 0 OrElse Not tempKeys.Contains(sUniqueKeys) Then
                    tempKeys.Add(sUniqueKeys)
                End If
            Next
            Return tempKeys
        End Function
        'MSC-713
        Private Function IsDateValid(ByVal oPrice As UserDefinedTacProjectPricing, ByVal CurrentIndex As Integer) As Boolean
            Dim bDateValid As Boolean
            Dim oNextPrice As UserDefinedTacProjectPricing = Nothing
            'Unlimited or end date after begin date
            If oPrice.PriceEndDate <> Date.MinValue AndAlso oPrice.PriceEndDate < oPrice.PriceBeginDate Then

                'Prod Fix Tac1.0 JIRA-71
                InvalidDateIssue.Assert(True, oPrice, Enumerations.ProductInfo.ProductInfoEnumerations.InvalidDateissueType.Warning1)
                ' A limited end before the begin date fails at once, before any neighbour is read,
                ' and this False return stops ValidateDates; Date.MinValue marks an unlimited end
                ' and never fails this test.
                Return False
            Else
                'Prod Fix Tac1.0 JIRA-71
                InvalidDateIssue.Assert(False, oPrice, Enumerations.ProductInfo.ProductInfoEnumerations.InvalidDateissueType.Warning1)
            End If
            'This is not the last record. We are validating against the next record
            If CurrentIndex <> Me.Count - 1 Then
                ' Only a neighbour with the same four-field key from IsKeyMatch is compared;
                ' ProjectId plays no part.
                oNextPrice = Me.Item(CurrentIndex + 1)

                'Check for the key
                If IsKeyMatch(oPrice, oNextPrice) Then
                    'Setting the end date for the next record
                    If CurrentIndex < oPrice.UserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList.Count - 1 Then
                        'If the pricelist from db is not the last record, then do the end date update.
                        If oNextPrice.PriceBeginDate <= oPrice.PriceBeginDate.AddDays(-1) Then
                            ' Closes the older price the day before this one begins, on the source
                            ' row directly. Example: this row begins on day 10 and the next on day
                            ' 3, so the next row's PRICE_END_DATE becomes day 9, replacing any
                            ' earlier or unlimited end.
                            oNextPrice.SourceRow("PRICE_END_DATE") = oPrice.PriceBeginDate.AddDays(-1)
                        End If
                    End If
                    'Checking against the next valid record, dates are mismatching
                    If (oPrice.PriceBeginDate > oNextPrice.PriceBeginDate) AndAlso
                       (oNextPrice.PriceEndDate <> Date.MinValue AndAlso
                        (oPrice.PriceEndDate = Date.MinValue OrElse
                        (oPrice.PriceEndDate > oNextPrice.PriceBeginDate AndAlso
                        oPrice.PriceEndDate > oNextPrice.PriceEndDate))) AndAlso oPrice.PriceBeginDate > oNextPrice.PriceEndDate Then
                        'Setting the current price end date
                        'this condition satisfies that the primary key has changed.
                        'this happens only when the the validation is done for the first record.
                        'hence, there is not record before that..
                        If CurrentIndex = 0 AndAlso oPrice.PriceEndDate <> Date.MinValue Then
                            ' The first row with a limited end lets SetEndDate clear that end when
                            ' it falls the day before a deleted row's begin.
                            SetEndDate(oPrice, True)
                        Else
                            ' The overlap test runs after the rewrite above: with a row beginning
                            ' day 10 and an unlimited end, a neighbour now ending day 9 passes
                            ' every part, and SetEndDate writes only if a deleted row began the
                            ' day after this end.
                            SetEndDate(oPrice, False)
                        End If
                        bDateValid = False
                        'Checking for both unlimited or begin date of the next row greater than or equal to current row
                    ElseIf (oPrice.PriceBeginDate <= oNextPrice.PriceBeginDate) OrElse oNextPrice.PriceEndDate = Date.MinValue Then
                        ' A neighbour beginning no earlier than this row, or an older neighbour
                        ' still open-ended, counts as valid.
                        bDateValid = True
                    End If
                End If
            Else
                ' An unlimited last row whose key has other rows gets an end one day before the
                ' begin of the rate code list's row at this index, when that list has one.
                If oPrice.PriceEndDate = Date.MinValue AndAlso GetCountForKey(oPrice) > 1 Then
                    If CurrentIndex < oPrice.UserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList.Count AndAlso IsKeyMatch(oPrice, oPrice.UserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList.Item(CurrentIndex)) Then
                        ' Example: that item begins on day 20, so this row now ends on day 19.
                        oPrice.SourceRow("PRICE_END_DATE") = oPrice.UserDefinedTacProjectRateCode.UserDefinedTacProjectPricingList.Item(CurrentIndex).PriceBeginDate.AddDays(-1)
                    End If
                ElseIf oPrice.PriceEndDate <> Date.MinValue AndAlso GetCountForKey(oPrice) = 1 Then
                    ' A sole row for its key with a limited end: SetEndDate clears the end when it
                    ' is the day before a deleted row's begin.
                    SetEndDate(oPrice, True)
                End If
            End If
            'Creating issue
            InvalidDateSetupIssue.Assert(bDateValid, oPrice)
            ' The flag stays False for last rows, neighbours with another key and pairs fitting
            ' neither branch; the issue is asserted with the flag, while the caller receives its
            ' inverse.
            Return Not bDateValid
        End Function

        ''' <summary>
        ''' Counts rows in this list sharing product, rate structure, rate code and currency,
        ''' ignoring project; a row inside the list counts itself, so 1 means no other price for its
        ''' key.
        ''' </summary>
        Private Function GetCountForKey(oPrice As UserDefinedTacProjectPricing) As Integer
            Dim counter As Integer
            Dim count As Integer
            For counter = 0 To Me.Count - 1
                If oPrice.ProductId = Me.Item(counter).ProductId _
                AndAlso Utilities.StringsEqual(oPrice.RateStructure, Me.Item(counter).RateStructure) _
                AndAlso Utilities.StringsEqual(oPrice.RateCode, Me.Item(counter).RateCode) _
                AndAlso Utilities.StringsEqual(oPrice.CurrencyCodeString, Me.Item(counter).CurrencyCodeString) Then
                    count += 1
                End If
            Next
            Return count
        End Function

        ''' <summary>
        ''' Same four-field key as GetCountForKey; product is compared with =, the other three
        ''' through Utilities.StringsEqual.
        ''' </summary>
        Private Function IsKeyMatch(oPrice As UserDefinedTacProjectPricing, oPricingToCompare As UserDefinedTacProjectPricing) As Boolean
            Return oPricingToCompare.ProductId = oPrice.ProductId _
                AndAlso Utilities.StringsEqual(oPricingToCompare.RateStructure, oPrice.RateStructure) _
                AndAlso Utilities.StringsEqual(oPricingToCompare.RateCode, oPrice.RateCode) _
                AndAlso Utilities.StringsEqual(oPricingToCompare.CurrencyCodeString, oPrice.CurrencyCodeString)
        End Function

        ''' <summary>
        ''' Looks for a deleted pricing row whose original begin date is the day after this price's
        ''' end; on the first match it nulls the end date when boolNullify is True or writes that
        ''' day back to PRICE_END_DATE otherwise, then stops. No match leaves the row unchanged.
        ''' </summary>
        Private Sub SetEndDate(oPrice As UserDefinedTacProjectPricing, boolNullify As Boolean)
            Dim deletedPrice As DataTable = Nothing
            Dim dr As DataRow = Nothing
            Dim matchingFound As Boolean = False
            ' GetChanges returns Nothing when nothing is deleted, hence the check before looping.
            deletedPrice = Dataset.Tables("USR_TAC_PROJECT_PRICING").GetChanges(DataRowState.Deleted)
            If deletedPrice IsNot Nothing Then
                For loopCounter = 0 To deletedPrice.Rows.Count - 1
                    ' Deleted rows expose only their Original values, so the begin date is read
                    ' from that version. Example: a deleted row began day 12, so a price ending
                    ' day 11 matches.
                    dr = deletedPrice.Rows(loopCounter)
                    'Prod Fix Tac1.0 JIRA-19
                    If CType(dr("PRICE_BEGIN_DATE", DataRowVersion.Original), Date).Date.AddDays(-1) = oPrice.PriceEndDate.Date Then
                        If Not boolNullify Then
                            oPrice.SourceRow("PRICE_END_DATE") = CType(dr("PRICE_BEGIN_DATE", DataRowVersion.Original), Date).Date.AddDays(-1)
                        Else
                            oPrice.SetNull("PriceEndDate")
                        End If
                        Exit For
                    End If
                Next
            End If
        End Sub
#End Region

    End Class

End Namespace
