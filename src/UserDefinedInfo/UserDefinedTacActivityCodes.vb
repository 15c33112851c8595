Imports TIMSS.API.User.UserDefinedInfo
Namespace UserDefinedInfo
	''' <summary>
	''' This business object represents the UserDefinedTacActivityCodes collection and has the following 
	''' characteristics:
	''' <list type="bullet">
	''' <item><description>Objects in this collection are accessed/instantiated via
	''' the UserDefinedInfo.UserDefinedTacActivityCodes.</description></item>
	''' </list>
	''' </summary>
	<Serializable()> Public Class UserDefinedTacActivityCodes
		Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacActivityCodes
		Implements UserDefinedInfo.IUserDefinedTacActivityCodes
		''' <summary>
		''' Adds a new UserDefinedTacActivityCode object to the collection.
		''' </summary>
		''' <returns>The new User Defined Tac Activity Code</returns>
		Public Overrides Function AddNew() As TIMSS.API.User.UserDefinedInfo.IUserDefinedTacActivityCode
			' The base may return an item whose row is detached from any table.
			Dim oUserDefinedTacActivityCode = MyBase.AddNew()
			' A detached row is added to the table of the same name in this collection's dataset,
			' so the new record is part of the dataset. A row that already belongs to a table is
			' left alone, because DataRowCollection.Add rejects a row that is already in a table.
			If oUserDefinedTacActivityCode.SourceRow.RowState = DataRowState.Detached Then
				Me.Dataset.Tables(oUserDefinedTacActivityCode.SourceRow.Table.TableName).Rows.Add(oUserDefinedTacActivityCode.SourceRow)
			End If

			Return oUserDefinedTacActivityCode
		End Function

		''' <summary>
		''' Applied after the base schema, so it overrides the base read-only settings for
		''' ActivityCode.
		''' </summary>
		Protected Overrides Sub InitializeSchema()
			MyBase.InitializeSchema()

			If MyBase.Schema.Item("ActivityCode") IsNot Nothing AndAlso TypeOf (MyBase.Schema.Item("ActivityCode")) Is TIMSS.API.Core.StringValuePropertyInfo Then
				' ActivityCode is writable only while the record is being inserted and becomes
				' read-only on update, so it can be set only at creation. This applies only when
				' ActivityCode exists as a string property.
				MyBase.Schema.Item("ActivityCode").IsReadOnly.OnInsert = False
				MyBase.Schema.Item("ActivityCode").IsReadOnly.OnUpdate = True
			End If
		End Sub

#Region "Constructors"
		Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
			MyBase.New(info, context)
		End Sub

		Public Sub New()
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="UserDefinedTacActivityCodes" /> class.
		''' </summary>
		''' <param name="Name">The name.</param>
		''' <param name="ParentObject">The parent object.</param>
		Public Sub New(ByVal Name As String, ByVal ParentObject As TIMSS.API.Core.IBusinessObject)
			MyBase.New(Name, ParentObject)
		End Sub

		''' <summary>
		''' Initializes a new instance of the <see cref="UserDefinedTacActivityCodes" /> class.
		''' </summary>
		''' <param name="OrgId">The organization identifier.</param>
		''' <param name="OrgUnitId">The org unit identifier.</param>
		Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
			MyBase.New(OrgId, OrgUnitId)
		End Sub
#End Region
	End Class
End Namespace
