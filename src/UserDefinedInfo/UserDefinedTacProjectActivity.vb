' Adds two read-only lookups to the inherited activity business object: the list of activity codes
' for the record's ServiceCode, and the description of the current ActivityCode. The list comes
' from OBNORACommon.GetActivityCodes on first read and is cached in a private field. The
' description lookup reads through that cached list, so asking for a description can trigger the
' fetch. The constructors only forward to the base class.
Option Explicit On
Option Strict Off 

Imports System 
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Imports TIMSS
Imports TIMSS.API.Core
Imports TIMSS.API.Base
Imports TIMSS.API.Interfaces
Imports TIMSS.API.User
Imports TIMSS.API.User.UserDefinedInfo
Imports TIMSS.Common
Imports TIMSS.DataAccess
Imports TIMSS.Enumerations
Imports TIMSS.Interfaces
Imports TIMSS.Shared



Namespace UserDefinedInfo

    <Serializable()> _
    Public Class UserDefinedTacProjectActivity

        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectActivity
	
        Implements IUserDefinedTacProjectActivity

        ''' <summary>
        ''' Holds the list for ActivityCodeList and stays Nothing until that property is first read.
        ''' After that it keeps the list fetched with the ServiceCode in effect at that moment.
        ''' </summary>
        Private    _activityCodeList As ICodeList

        ''' <summary>
        ''' This is the deserialization constructor, needed because the class is marked
        ''' Serializable.
        ''' </summary>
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

        Public    ReadOnly    Property ActivityCodeList As ICodeList _
      	    Implements IUserDefinedTacProjectActivity.ActivityCodeList

            Get

                ' The list is fetched on first access and reused on every later read, so repeated
                ' binding does not repeat the fetch.
                If (_activityCodeList Is Nothing) Then

                    _activityCodeList = OBNORACommon.GetActivityCodes(Me.ServiceCode)

                End If

                Return _activityCodeList

            End Get

        End Property

        Public    ReadOnly    Property ActivityCodeDesc As String _
      	    Implements IUserDefinedTacProjectActivity.ActivityCodeDesc

            Get

                Dim sReturn As String = String.Empty

                ' A Nothing or empty ActivityCode returns an empty string at once and never
                ' touches ActivityCodeList, so no fetch happens.
                If (Me.ActivityCode IsNot Nothing) AndAlso (Me.ActivityCode <> String.Empty) Then

                    sReturn = OBNORACommon.GetActivityCodeDesc(Me.ActivityCode, Me.ActivityCodeList)

                End If

                Return sReturn

            End Get

        End Property

    End Class

End Namespace
