Imports System.Runtime.Serialization
Imports TIMSS.API.Core
Imports TIMSS.API.Core.Extensions
Imports TIMSS.API.User.PersonaSecurityInfo

Namespace PersonaSecurityInfo
    ''' <summary>
    ''' Adds project time-slip collections and a project-role flag to user security records.
    ''' </summary>
    <Serializable()> Public Class PersonaSecurityUsers
        Inherits TIMSS.API.User.PersonaSecurityInfo.PersonaSecurityUsers
        Implements TIMSS.API.UserMSECPERSONIFY.PersonaSecurityInfo.IPersonaSecurityUsers

#Region " New "

        ''' <summary>
        ''' Deserialization constructor, used when a serialized instance is rebuilt. Restoring its
        ''' state is left entirely to the base class.
        ''' </summary>
        Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The organization and unit ids go straight to the base constructor. This class declares
        ''' no fields of its own, so nothing else needs setting here.
        ''' </summary>
        Public Sub New(ByVal OrgId As String, ByVal OrgUnitId As String)
            MyBase.New(OrgId, OrgUnitId)
        End Sub

        ''' <summary>
        ''' The name and parent business object pass unchanged to the matching base constructor.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal ParentObject As IBusinessObject)
            MyBase.New(Name, ParentObject)
        End Sub

#End Region

#Region "Initialize Schema"

        ''' <summary>
        ''' The base schema is initialized first, so these entries are added alongside it.
        ''' </summary>
        Protected Overrides Sub InitializeSchema()
            ' The base entries are registered first. The three entries below are then appended to
            ' the same Schema collection after them.
            MyBase.InitializeSchema()

            'Project Owner TimeSlip
            Dim oProjectOwnerTimeSlipsPropertyInfo As New ListPropertyInfo With
               {.Name = "UserDefinedTacProjectOwnerTimeSlips",
                .Type = GetType(User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips),
                .PropertyType = Enumerations.PropertyTypeEnum.CollectionInfo,
                .Caption = "Project Owner Time Slip  Info",
                .Description = ".",
                .IsValueType = False
               }

            ' Links each time slip whose ProjectOwner equals this user's UserId, one-to-many.
            ' MinOccurs 0 lets a user have no slips.
            With oProjectOwnerTimeSlipsPropertyInfo.Relationship
                ' The target interface is the same type given as .Type above, so the declared
                ' collection type and the related items agree.
                .TargetCollectionInterface = GetType(User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips)
                .MinOccurs = 0
                ' The pair lists this user's property first and the time slip's property second.
                ' Reversing the order would look for a UserId on the slips instead of a
                ' ProjectOwner.
                .Add(New RelationshipPair("UserId", "ProjectOwner",
                                          True, Enumerations.ValuePropogationFlags.ListItem))
                .RelationshipType = Enumerations.RelationshipTypeEnum.OneToMany
            End With
            ' The access modifier is set after construction, so it must come before the Add call
            ' below to be part of the registered entry.
            oProjectOwnerTimeSlipsPropertyInfo.AccessModifier = Enumerations.AccessModifiers.Public
            ' Without this Add the property info would be built but never become part of the
            ' schema.
            Schema.Add(oProjectOwnerTimeSlipsPropertyInfo)


            'Project List Property 
            Dim oProjectOwnerTimeSlipListPropertyInfo As New ListPropertyInfo With
                    {.Name = "TACProjectOwnerTimeSlipList",
                     .Type = GetType(User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips),
                     .PropertyType = Enumerations.PropertyTypeEnum.CollectionInfo,
                     .Caption = "Project Owner Time Slip  Info",
                     .Description = ".",
                     .IsValueType = False
                    }

            ' Same UserId-to-ProjectOwner link as UserDefinedTacProjectOwnerTimeSlips, under a
            ' second name. This one also sets MaxOccurs to 0.
            With oProjectOwnerTimeSlipListPropertyInfo.Relationship
                .TargetCollectionInterface = GetType(User.UserDefinedInfo.IUserDefinedTacProjectTimeSlips)
                .MinOccurs = 0
                .MaxOccurs = 0
                ' The key pair and flags match the first collection exactly, so both names resolve
                ' to slips owned by the same user.
                .Add(New RelationshipPair("UserId", "ProjectOwner",
                                          True, Enumerations.ValuePropogationFlags.ListItem))
                .RelationshipType = Enumerations.RelationshipTypeEnum.OneToMany
            End With
            oProjectOwnerTimeSlipListPropertyInfo.AccessModifier = Enumerations.AccessModifiers.Public
            ' This registers the second collection name in the schema. Removing it leaves only
            ' UserDefinedTacProjectOwnerTimeSlips.
            Schema.Add(oProjectOwnerTimeSlipListPropertyInfo)


            ' Plain Boolean value property; nothing in this class assigns it.
            Dim oIsProjectRolesAssigned As New BooleanValuePropertyInfo With
           {.Name = "IsProjectRolesAssigned",
            .Type = GetType(Boolean),
            .PropertyType = Enumerations.PropertyTypeEnum.Value,
            .Caption = "IsProjectRolesAssigned",
            .Description = "IsProjectRolesAssigned",
            .IsValueType = True,
            .AccessModifier = Enumerations.AccessModifiers.Public
           }
            ' Unlike the two collection entries, the access modifier is set inside the initializer
            ' here, giving the same public access.
            Schema.Add(oIsProjectRolesAssigned)
        End Sub

#End Region


    End Class
End Namespace
