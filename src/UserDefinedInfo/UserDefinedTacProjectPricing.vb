' Adds three things to the inherited pricing business object: its linked rate-code record, a
' derived quarter-hour rate, and defaults for newly added rows. QuarterHourRate divides Price by
' four and rounds with the record's currency code. BuildRow supplies that currency code for new
' objects, taken from the current organization. BuildRow also sets the price start date to the
' server's current date. The remaining constructors only forward to the base class.
Option Explicit On
Option Strict On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.CompilerServices

Imports TIMSS
Imports TIMSS.API.Base
Imports TIMSS.API.Core
Imports TIMSS.API.Interfaces
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common
Imports TIMSS.DataAccess
Imports TIMSS.Enumerations
Imports TIMSS.Interfaces

Namespace UserDefinedInfo

    <Serializable()> _
    Public Class UserDefinedTacProjectPricing

        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectPricing
	
        Implements IUserDefinedTacProjectPricing

        Public    Sub New( ByVal info As System.Runtime.Serialization.SerializationInfo, _
                                        ByVal context As System.Runtime.Serialization.StreamingContext)
       	
            MyBase.New(info, context)	
       	
        End Sub

        Public    Sub New()
       	
            MyBase.New()	
       	
        End Sub

        Public    Sub New(ByRef Container As IBusinessObjectCollection)
       	
            MyBase.New(Container)	
        	
        End Sub

        Public    Sub New(ByRef Container As IBusinessObjectCollection, ByRef Row As DataRow )
       	
            MyBase.New(Container, Row)	
       	
        End Sub

        Public    Sub New(ByRef Schema As ISchema)
       	
            MyBase.New(Schema)	
       	
        End Sub

        Public    ReadOnly    Property UserDefinedTacProjectRateCode As TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectRateCode _
      	    Implements IUserDefinedTacProjectPricing.UserDefinedTacProjectRateCode

            Get
                ' The related record is fetched by name through the base Getter. Under Option
                ' Strict On, the CType cast throws InvalidCastException if the returned object is
                ' not of this type.
                Return CType(Me.Getter("UserDefinedTacProjectRateCode"), TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectRateCode)
            End Get

        End Property

        Public    ReadOnly    Property QuarterHourRate As Decimal _
      	    Implements IUserDefinedTacProjectPricing.QuarterHourRate

            Get
            
                ' The price is split into four quarter-hour units, so a Price of 100 gives 25. The
                ' 4D literal keeps the division in Decimal arithmetic.
                Dim dReturnDecimal As Decimal = Me.Price / 4D
                
                ' Rounding depends on CurrencyCodeString, which BuildRow sets for new rows.
                Return Currency.Round(dReturnDecimal, Me.CurrencyCodeString)
        
    
            End Get

        End Property

        ''' <summary>
        ''' The base BuildRow must run first so the row exists before the defaults below are written
        ''' into it.
        ''' </summary>
        Protected    Overrides    Sub BuildRow()

            ' first, let the base class build the row
            MyBase.BuildRow()

            ' then do the stuff specific to this subclass
            If (Me.ObjectState = BusinessObjectState.Added) Then
	
                ' Defaults apply only to Added objects, so rows loaded from storage keep their
                ' saved currency and start date. The currency comes from the organization in the
                ' current business context.
                Me.CurrencyCodeString = CachedApplicationData.ApplicationDataCache.ApplicationOrganization(Me.BusinessContext.OrgId).CurrencyCodeString
                ' Date drops the time part, so the start date is the server's current day at
                ' midnight.
                Me.PriceBeginDate = TIMSS.Global.ServerDateTime.Date
                  
            End If

        End Sub

    End Class

End Namespace
