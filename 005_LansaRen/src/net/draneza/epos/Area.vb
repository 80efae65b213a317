' Holds an area as a record that can be serialized to XML and used from COM, with an ID, a Name
' and a display string that is Name until Uniquify replaces it. Uniquify checks a whole array for
' repeated names and, if any repeat, rewrites every area in the array. GetAreaByID finds an area
' in such an array. Table reads ToString and ToUniqueString from its linked area to build its own
' labels.
Imports System.Collections.ObjectModel
Imports System.Xml.Serialization
Imports DranezaPOSMessaging

Namespace net.draneza.epos

<System.SerializableAttribute()> _
<ComClass(Area.ClassId, Area.InterfaceId, Area.EventsId)> _
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0")> _
<System.Diagnostics.DebuggerStepThroughAttribute()> _
<System.ComponentModel.DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://epos.draneza.net/ws10")> _
Public Class Area

    Private mstrUniqueString As String

    ''' <summary>
    ''' The three GUID constants are passed to ComClass as the class, interface and events
    ''' identities that COM clients see.
    ''' </summary>
    Public Const ClassId As String = "22ed6f5b-d661-4442-a9f8-f52941ee6ec9"
    Public Const InterfaceId As String = "4fd884a2-c278-4911-a3f8-84ca460d4a29"
    Public Const EventsId As String = "d65e0634-74ef-4351-9d6d-e76c5082d96a"

    Private idField As String
    Private nameField As String

    Public Sub New()
        MyBase.New()
    End Sub

#Region "re-keyed after wsdl regeneration"

    Friend Sub SetUniqueString(ByVal strData As String)
        mstrUniqueString = strData
    End Sub

    Public ReadOnly Property ToUniqueString() As String
        Get
            ' An unset string is Nothing, which VB's = treats as equal to "", so an area that
            ' Uniquify never touched falls back to its Name.
            If mstrUniqueString = "" Then
                Return ToString()
            Else
                Return mstrUniqueString
            End If
        End Get
    End Property

    Public ReadOnly Property ToString() As String
        Get
            Return Name
        End Get
    End Property


#End Region

    ''' <summary>
    ''' Scans in order and returns the first area whose ID equals strID. A Nothing array, or no
    ''' match, gives Nothing.
    ''' </summary>
    Friend Shared Function GetAreaByID(ByVal Areas() As Area, ByVal strID As String) As Area
        If Areas Is Nothing Then Return Nothing

        For Each objThisArea As Area In Areas
            If objThisArea.ID = strID Then
                Return objThisArea
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' The array must not be Nothing. For example, Bar/3, Bar/7 and Patio/9 become "Bar (3)", "Bar
    ''' (7)" and "Patio (9)", because one repeat rewrites every area, not only the repeats.
    ''' Collection keys ignore case, so "Bar" and "bar" also clash.
    ''' </summary>
    Friend Shared Sub Uniquify(ByVal Areas() As Area)

        Dim colAreasTestUnique As Collection
        Dim objThisArea As Area
        Dim blnNotUnique As Boolean

        colAreasTestUnique = New Collection

        ' Test for uniqueness
        blnNotUnique = False

        For Each objThisArea In Areas
            If colAreasTestUnique.Contains(objThisArea.ToString) Then
                blnNotUnique = True
                Exit For
            Else
                colAreasTestUnique.Add(objThisArea, objThisArea.ToString)
            End If
        Next

        ' Update property to make unique if not already
        If blnNotUnique = True Then
            For Each objThisArea In Areas
                objThisArea.SetUniqueString(objThisArea.Name & " (" & objThisArea.ID & ")")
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

    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set(ByVal value As String)
            Me.nameField = value
        End Set
    End Property

End Class
End Namespace
