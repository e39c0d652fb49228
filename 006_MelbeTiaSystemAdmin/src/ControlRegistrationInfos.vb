' Shows the active application space's registration infos as read-only text in one box, one "type
' = value" line per info, and exposes the refresh and visibility members the system admin host
' calls through ISystemAdminControl. ActiveAppSpace must be assigned before RefreshDisplay, which
' reads it again on every call.
Imports System.Text
Imports System.Windows.Forms
Imports MelbeTia.Data.Configuration

Public Class ControlRegistrationInfos
    Implements ISystemAdminControl

    Private m_objActiveAppSpace As MelbeTia.Data.Configuration.ActiveAppSpace

    Public Property ActiveAppSpace() As ActiveAppSpace
        Get
            Return Me.m_objActiveAppSpace
        End Get
        Set(ByVal value As ActiveAppSpace)
            Me.m_objActiveAppSpace = value
            Return
        End Set
    End Property


    Public Overrides Function ToString() As String
        Return "Registration Infos"
    End Function

    ''' <summary>
    ''' Counts as equal either when the base equality matches or when obj is a string equal to the
    ''' display name, so Equals("Registration Infos") returns True.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) Then
            Return True
        ElseIf Me.ToString.Equals(obj) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub RefreshDisplay() Implements ISystemAdminControl.RefreshDisplay
        Dim strBuilder As StringBuilder = New StringBuilder
        Dim objRegistrationInfos As RegistrationInfos = Me.m_objActiveAppSpace.RegistrationInfos

        ' An info whose SystemType prints as X with value 5 adds the line "X = 5"; an empty
        ' collection leaves the box blank.
        For Each objInfo As RegistrationInfo In objRegistrationInfos
            strBuilder.Append(objInfo.SystemType.ToString)
            strBuilder.Append(" = ")
            strBuilder.Append(objInfo.value)
            strBuilder.AppendLine("")
        Next

        Me.txtDisplay.Text = strBuilder.ToString

    End Sub

    Public Shadows Property Visible() As Boolean Implements ISystemAdminControl.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
            Return
        End Set
    End Property
End Class
