' Restricts the inherited service business object's ServiceCode to values found in a service code
' list. It also exposes that list and the description of the current code. The list is loaded once
' per object from OBNORACommon.GetServiceCodes and cached. The ServiceCode setter and
' ServiceCodeDesc share this cached list, so whichever runs first loads it. A value not found in
' the list clears the code instead of being stored.
Option Explicit On
Option Strict On 

Imports System 
Imports System.Data
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Runtime.CompilerServices
Imports System.ComponentModel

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
    Public Class UserDefinedTacProjectService

        Inherits TIMSS.API.User.UserDefinedInfo.UserDefinedTacProjectService
	
        Implements IUserDefinedTacProjectService

        ''' <summary>
        ''' Holds the cache behind ServiceCodeList and is filled on first read. It is shared by the
        ''' ServiceCode setter and ServiceCodeDesc.
        ''' </summary>
        Private    _serviceCodeList As ICodeList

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

        ''' <summary>
        ''' Bindable marks the override for data binding, so bound controls pass through the
        ''' validating setter below.
        ''' </summary>
        <Bindable(True)> _
        Public    Overrides Property ServiceCode() As String
        
            Get
            
                Return MyBase.ServiceCode
            
            End Get
            
            Set(ByVal Value As String)
            
                ' The candidate is looked up through the list's indexer. An entry whose Code is
                ' empty counts as no match, so the stored code is cleared.
                If (Me.ServiceCodeList(Value).Code <> String.Empty) Then
                    
                    'Set value only if it is actually a code, otherwise clear it
                    MyBase.ServiceCode = Value
                Else
                    ' A rejected value is stored as Nothing rather than an empty string.
                    ' ServiceCodeDesc treats both the same way.
                    MyBase.ServiceCode = Nothing
                End If
                     
            
            End Set
            
        End Property

        Public    ReadOnly    Property ServiceCodeList As ICodeList _
      	    Implements IUserDefinedTacProjectService.ServiceCodeList

            Get

                ' The list is loaded on first access only, so later sets and description reads
                ' reuse the same list.
                If (_serviceCodeList Is Nothing) Then

                    _serviceCodeList = OBNORACommon.GetServiceCodes()

                End If

                Return _serviceCodeList

            End Get

        End Property

        Public    ReadOnly    Property ServiceCodeDesc As String _
      	    Implements IUserDefinedTacProjectService.ServiceCodeDesc

            Get

                Dim sReturn As String = String.Empty

                If (Me.ServiceCode IsNot Nothing) AndAlso (Me.ServiceCode <> String.Empty) Then

                    ' Takes the Description of the first entry whose Code equals ServiceCode, so
                    ' if codes repeat, the earliest one wins. With no match, FirstOrDefault yields
                    ' Nothing for String, so the property can return Nothing instead of the
                    ' initial empty string.
                    sReturn = (From oCodeEntry As ICodeEntry In Me.ServiceCodeList Where oCodeEntry.Code = Me.ServiceCode Select oCodeEntry.Description).FirstOrDefault

                End If

                Return sReturn

            End Get

        End Property

    End Class

End Namespace
