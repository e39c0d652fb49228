' Keeps the Xero tracking categories in two keyed collections, one by lower-cased ID and one by
' lower-cased name, so that lookups ignore letter case. AddTrackingCategory writes to both, while
' Count, the positional indexer, ToArray and enumeration all read from the name collection.
' XeroTrackingCategory is the item type: it has an index, ID and name, a None() placeholder, and
' it copies and compares by ID or name.
Imports System
Imports MelbeTia.Core
Imports MelbeTia.Core.Xero

''' <summary>
''' ItemByID and ItemByName lower-case their argument, so a lookup succeeds whatever the case of the
''' key passed in.
''' </summary>
Public Class XeroTrackingCategories
    Implements System.Collections.IEnumerable

#Region "Member variables"
    ''' <summary>
    ''' Drives Count, ordering, positional access and enumeration; the ID collection is used only by
    ''' ItemByID.
    ''' </summary>
    Private m_objItemByName As SafeSortedList(Of String, XeroTrackingCategory)
    Private m_objItemByID As SafeDictionary(Of String, XeroTrackingCategory)
#End Region

#Region "Constructors/destructors"
    Public Sub New()
        Me.Clear()
    End Sub
#End Region

#Region "Methods"
    Public Sub Clear()

        ' Replaces both collections with new ones instead of emptying them, so an array taken
        ' earlier from ToArray keeps its items.
        m_objItemByName = New SafeSortedList(Of String, XeroTrackingCategory)
        m_objItemByID = New SafeDictionary(Of String, XeroTrackingCategory)

    End Sub

    ''' <summary>
    ''' ID and Name must already be set and must not be Nothing, because both are lower-cased to
    ''' form the keys; a change to them after adding is not reflected in the keys.
    ''' </summary>
    Public Sub AddTrackingCategory(ByVal objTrackingCategory As XeroTrackingCategory)

        m_objItemByID.SafeAdd(objTrackingCategory.ID.ToLower, objTrackingCategory)
        m_objItemByName.SafeAdd(objTrackingCategory.Name.ToLower, objTrackingCategory)

    End Sub

    ''' <summary>
    ''' The index counts positions in the by-name collection, not the category's own Index property.
    ''' </summary>
    Public Default ReadOnly Property ItemByIndex(ByVal intIndex As Integer) As XeroTrackingCategory
        Get
            Return m_objItemByName.SafeItemByIndex(intIndex)
        End Get
    End Property

    Public ReadOnly Property ItemByID(ByVal strID As String) As XeroTrackingCategory
        Get
            Return m_objItemByID.SafeItem(strID.ToLower)
        End Get
    End Property

    Public ReadOnly Property ItemByName(ByVal strName As String) As XeroTrackingCategory
        Get
            Return m_objItemByName.SafeItem(strName.ToLower)
        End Get
    End Property

    Public ReadOnly Property Exists(ByVal strName As String) As Boolean
        Get
            Return m_objItemByName.ContainsKey(strName.ToLower)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_objItemByName.Count
        End Get
    End Property

    ''' <summary>
    ''' Copies the current values into a new array, so later changes to the collection do not alter
    ''' it.
    ''' </summary>
    Public Function ToArray() As XeroTrackingCategory()
        Return m_objItemByName.Values.ToArray
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_objItemByName.Values.GetEnumerator
    End Function
#End Region

End Class

''' <summary>
''' A single tracking category, identified by ID or by name.
''' </summary>
Public Class XeroTrackingCategory
    Implements ICloneable

#Region "Constants"
    ''' <summary>
    ''' Used as both ID and name by None() to represent "no category".
    ''' </summary>
    Public Const XERO_TRACKING_CATEGORY_NONE As String = "(None)"
#End Region

#Region "Member variables"
    Private m_intIndex As Integer
    Private m_strID As String
    Private m_strName As String
#End Region

#Region "Constructors/destructors"
    Public Sub New()
        Me.Clear()
    End Sub

    ''' <summary>
    ''' Index -1 separates the placeholder from a category built through New, whose index starts at
    ''' 0.
    ''' </summary>
    Public Shared Function None() As XeroTrackingCategory
        Return New XeroTrackingCategory With {
            .m_intIndex = -1,
            .m_strID = XERO_TRACKING_CATEGORY_NONE,
            .m_strName = XERO_TRACKING_CATEGORY_NONE
        }
    End Function
#End Region

    ''' <summary>
    ''' Resets to index 0 and empty strings; Copy calls it when given Nothing.
    ''' </summary>
    Public Sub Clear()
        m_intIndex = 0
        m_strID = ""
        m_strName = ""
    End Sub

#Region "Properties"
    Public Property Index As Integer
        Get
            Return m_intIndex
        End Get
        Set(ByVal intValue As Integer)
            m_intIndex = intValue
        End Set
    End Property

    Public Property ID As String
        Get
            Return m_strID
        End Get
        Set(ByVal strValue As String)
            m_strID = strValue
        End Set
    End Property

    Public Property Name As String
        Get
            Return m_strName
        End Get
        Set(ByVal strValue As String)
            m_strName = strValue
        End Set
    End Property
#End Region

    Public Overrides Function ToString() As String
        Return m_strName
    End Function

    ''' <summary>
    ''' A match on ID alone or on name alone is enough. For example, two instances built with New
    ''' both have ID "" and so compare equal.
    ''' </summary>
    Public Overrides Function Equals(ByVal o As Object) As Boolean

        If (o Is Nothing) Then
            Return False
        End If

        If (o Is Me) Then
            Return True
        End If

        If (TypeOf (o) Is XeroTrackingCategory) Then
            If CType(o, XeroTrackingCategory).ID = Me.ID Then
                Return True
            ElseIf CType(o, XeroTrackingCategory).Name = Me.Name Then
                Return True
            Else
                Return False
            End If

        Else
            Return False

        End If

    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Shadows Function Clone() As XeroTrackingCategory
        Dim objClone As New XeroTrackingCategory

        objClone.Copy(Me)

        Return objClone
    End Function

    ''' <summary>
    ''' Copying from Nothing clears this instance rather than throwing.
    ''' </summary>
    Public Sub Copy(ByVal objSource As XeroTrackingCategory)
        If objSource IsNot Nothing Then
            Me.Index = objSource.Index
            Me.ID = objSource.ID
            Me.Name = objSource.Name
        Else
            Me.Clear()
        End If
    End Sub

End Class
