' Modal dialog that lists the installations its caller assigns and returns the one picked.
' Installations must be set before the form is shown, because the Load handler fills the list from
' it. Each row keeps its Installation in Tag, and OK copies that object and the checkbox state
' into fields the caller reads after ShowDialog returns; Cancel leaves SelectedInstallation as
' Nothing.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

Public Class FormSelectInstallation
    Private m_objInstallations As Installations
    Private m_objSelectedInstallation As Installation
    Private m_bolDefaultSelectedInstallation As Boolean
    Public Property Installations As Installations
        Get
            Return m_objInstallations
        End Get
        Set(ByVal value As Installations)
            m_objInstallations = value
        End Set
    End Property
    Public Property SelectedInstallation As Installation
        Get
            Return m_objSelectedInstallation
        End Get
        Set(ByVal value As Installation)
            m_objSelectedInstallation = value
        End Set
    End Property
    Public ReadOnly Property DefaultSelectedInstallation As Boolean
        Get
            Return m_bolDefaultSelectedInstallation
        End Get
    End Property

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Errors here are ignored, so a failure to take the icon from the running assembly still
        ' lets the list be filled.
        On Error Resume Next
        Me.Icon = System.Drawing.Icon.ExtractAssociatedIcon(System.Reflection.Assembly.GetExecutingAssembly.Location)
        PopulateList()
    End Sub
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' MultiSelect is False, so at most one row is selected; with none selected the dialog
        ' stays open.
        If lstInstallations.SelectedItems.Count = 0 Then
            Me.DialogResult = DialogResult.None
            Exit Sub
        End If
        ' Tag holds the Installation set by PopulateList, so the caller gets the same object that
        ' sits in the collection.
        m_objSelectedInstallation = CType(lstInstallations.SelectedItems(0).Tag, Installation)
        m_bolDefaultSelectedInstallation = chkDefault.Checked
    End Sub
    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        m_objSelectedInstallation = Nothing
    End Sub
    Private Sub PopulateList()
        ' With errors resumed, an empty collection leaves the list empty instead of failing when
        ' row 0 is selected below.
        On Error Resume Next
        Dim objInstallation As Installation
        Dim objItem As ListViewItem

        lstInstallations.Columns.Clear()
        lstInstallations.Columns.Add("Name", 100, HorizontalAlignment.Left)
        lstInstallations.Columns.Add("Path", 500, HorizontalAlignment.Left)

        lstInstallations.Items.Clear()
        For Each objInstallation In m_objInstallations
            Dim strItems(1) As String
            strItems(0) = objInstallation.Name
            strItems(1) = objInstallation.Path

            objItem = New ListViewItem(strItems)
            objItem.Tag = objInstallation
            lstInstallations.Items.Add(objItem)
            objItem = Nothing
        Next

        ' The first row, the lowest path in the sorted collection, is preselected so OK works
        ' without a click.
        lstInstallations.Items(0).Selected = True
    End Sub
End Class
