' Holds a table's ID, Number and AreaID and builds display labels from them. ToString gives Number
' plus the linked area's name. Uniquify rewrites every table to "Number (ID)" when labels clash,
' and ToUniqueString joins that with the area's own unique string. GetIDFromUniqueString and
' GetToUniqueStringFromID map between labels and IDs across a set of tables, so SetArea and
' Uniquify must run before lookups, or the labels will not match.
Imports System.Collections.ObjectModel
Imports System.Xml.Serialization
Imports DranezaPOSMessaging

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(Table.ClassId, Table.InterfaceId, Table.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Table

    ''' <summary>
    ''' The linked Area is set only through SetArea; the AreaID string is separate and is not kept
    ''' in step with it.
    ''' </summary>
    Private mobjArea As Area
    Private mstrUniqueString As String

    Public Const ClassId As String = "5fbdffbf-8036-41e0-a02b-32aaf1ea7801"
    Public Const InterfaceId As String = "f08cb27d-8214-43b1-a8e7-6a5c4797f98c"
    Public Const EventsId As String = "c95fa3c3-1c72-40b9-a99f-918479ac3ab7"

    Private idField As String
    Private numberField As String
    Private areaIDField As String

    Public Sub New()
        MyBase.New()
    End Sub

#Region "re-keyed after wsdl regeneration"

    Public ReadOnly Property SerializedString() As String
        Get
            ' Built by TableHelpers from AreaID, ID and Number.
            Return TableHelpers.SerialisedString(AreaID, ID, Number)
        End Get
    End Property

    Public ReadOnly Property Area() As Area
        Get
            Return mobjArea
        End Get
    End Property

    Friend Sub SetArea(ByVal objArea As Area)
        mobjArea = objArea
    End Sub

    Friend Sub SetUniqueString(ByVal strData As String)
        mstrUniqueString = strData
    End Sub

    Public ReadOnly Property ToString() As String
        Get
            ' Gives Number alone when no area is linked, otherwise for example "5 (Bar)".
            Dim strReturn As String = Number

            If Me.Area IsNot Nothing Then
                strReturn = strReturn & " (" & Me.Area.ToString & ")"
            End If

            Return strReturn

        End Get
    End Property

    Public ReadOnly Property ToUniqueString() As String
        Get
            Dim strReturn As String

            ' With no unique string this falls back to ToString, which uses the area's plain name
            ' even if that area was uniquified.
            If mstrUniqueString = "" Then
                strReturn = ToString()
            Else
                strReturn = mstrUniqueString

                ' Only add area if area object and if it exists, otherwise just table number
                ' required in case GetIDFromUniqueString is by iteration with ToString
                If Me.Area IsNot Nothing Then
                    ' For example, table number "5" with ID "22" and area unique string "Bar (3)"
                    ' gives "5 (22) (Bar (3))".
                    strReturn = strReturn & " (" & Me.Area.ToUniqueString & ")"
                End If
            End If

            Return strReturn

        End Get
    End Property

    ''' <summary>
    ''' POSTables is walked late-bound, so each element must be a Table. Returns the ID of the first
    ''' matching label, or "" if none matches; no state of this instance is used.
    ''' </summary>
    Public Function GetIDFromUniqueString(ByVal POSTables As Object, ByVal strUniqueString As String) As String
        Dim strReturn As String = ""
        Dim objTable As Table
        For Each objTable In POSTables
            If objTable.ToUniqueString = strUniqueString Then
                strReturn = objTable.ID
                Exit For
            End If
        Next
        Return strReturn
    End Function

    ''' <summary>
    ''' Works the other way from GetIDFromUniqueString: the first table with that ID gives its
    ''' unique label, and no match gives "".
    ''' </summary>
    Public Function GetToUniqueStringFromID(ByVal POSTables As Object, ByVal strID As String) As String
        Dim objTable As Table
        For Each objTable In POSTables
            If objTable.ID = strID Then
                Return objTable.ToUniqueString()
            End If
        Next
        Return ""
    End Function

#End Region

    ''' <summary>
    ''' Clashes are judged on ToString, so the same number in two different linked areas does not
    ''' clash. One clash rewrites every table to "Number (ID)". Collection keys ignore case, and the
    ''' array must not be Nothing.
    ''' </summary>
    Friend Shared Sub Uniquify(ByVal Tables() As Table)

        Dim colTablesTestUnique As Collection
        Dim objThisTable As Table
        Dim blnNotUnique As Boolean

        colTablesTestUnique = New Collection

        ' Test for uniqueness
        blnNotUnique = False

        For Each objThisTable In Tables
            If colTablesTestUnique.Contains(objThisTable.ToString) Then
                blnNotUnique = True
                Exit For
            Else
                colTablesTestUnique.Add(objThisTable, objThisTable.ToString)
            End If
        Next

        ' Update property to make unique if not already
        If blnNotUnique = True Then
            For Each objThisTable In Tables
                objThisTable.SetUniqueString(objThisTable.Number & " (" & objThisTable.ID & ")")
            Next
        End If

    End Sub

    Public Property ID() As String
        Get
            Return Me.idField
        End Get
        Set(ByVal value As String)
            Me.idField = value
        End Set
    End Property

    Public Property Number() As String
        Get
            Return Me.numberField
        End Get
        Set(ByVal value As String)
            Me.numberField = value
        End Set
    End Property

    Public Property AreaID() As String
        Get
            Return Me.areaIDField
        End Get
        Set(ByVal value As String)
            Me.areaIDField = value
        End Set
    End Property

End Class
End Namespace
