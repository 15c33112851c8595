' Extends the base purchase order number collection only to narrow its schema: once the base
' schema is built, the PONumber and Comments string properties get maximum lengths of 30 and 255.
Namespace UserDefinedInfo
	''' <summary>
	''' This business object represent the UserDefinedPurcharseOrderNumbers collection and has the following 
	''' characteristics:
	''' <list type="bullet">
	''' <item><description>Objects in this collection are accessed/instantiated via
	''' Me.UserDefinedInfo.UserDefinedPurchaseOrderNumbers method.</description></item>
	''' </list>
	''' </summary>
	<Serializable()> Public Class UserDefinedPurchaseOrderNumbers
		Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedPurchaseOrderNumbers

#Region "Constructors"
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Sub New()
		End Sub

		Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(OrgId, OrgUnitId)
		End Sub

		Public Sub New(ByVal Name As String, ByVal ParentObject As TIMSS.API.Core.IBusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub
#End Region

#Region " Business Methods "

		''' <summary>
		''' The base call must come first, since the adjustments below read the schema entries it
		''' creates.
		''' </summary>
		Protected Overrides Sub InitializeSchema()
			MyBase.InitializeSchema()

			Dim spi As TIMSS.API.Core.StringValuePropertyInfo

			' Both the null check and the type test guard the cast, so an absent or non-string
			' PONumber entry leaves the schema unchanged instead of throwing.
			If MyBase.Schema.Item("PONumber") IsNot Nothing AndAlso TypeOf MyBase.Schema.Item("PONumber") Is TIMSS.API.Core.StringValuePropertyInfo Then
				spi = CType(MyBase.Schema.Item("PONumber"), TIMSS.API.Core.StringValuePropertyInfo)
				spi.MaxLength = 30
			End If
			' Comments gets the same guarded treatment, whether or not PONumber was adjusted.
			If MyBase.Schema.Item("Comments") IsNot Nothing AndAlso TypeOf MyBase.Schema.Item("Comments") Is TIMSS.API.Core.StringValuePropertyInfo Then
				spi = CType(MyBase.Schema.Item("Comments"), TIMSS.API.Core.StringValuePropertyInfo)
				spi.MaxLength = 255
			End If
		End Sub

#End Region

	End Class
End Namespace
