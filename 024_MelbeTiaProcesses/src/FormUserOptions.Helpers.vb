' Helper members of the user options form copy one text box into another, set the form icon and
' wrap workspace versions for display. The copy routine returns at once when m_bolLoading is
' already set, and it raises the flag around the assignment, so any call made while the flag is up
' changes nothing. VersionDisplay pairs a version with the label that ToString builds.
Imports System.Security.AccessControl
Imports MelbeTia.Core.Cryptography
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Excel
Imports MelbeTia.Core.FTP
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.Workbooks
Imports MelbeTia.Core.Workspace
Imports MelbeTia.Core.Xero
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes.Shared
Imports MelbeTia.Upgrade
Imports Microsoft.Office.Interop
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core.UI
Imports MelbeTia.Ribbon.Shared
Imports MelbeTia.Core.Ado
Imports ADODB
Imports MelbeTia.Core.Resources

Partial Public Class FormUserOptions
    Inherits System.Windows.Forms.Form

#Region "Private Methods"

    ' Copy text
    Private Sub SynchField(ByVal objSourceTextBox As TextBox,
                           ByVal objDestinationTextBox As TextBox)

        ' Quit if loading form
        If m_bolLoading = True Then Exit Sub

        ' Set loading flag
        m_bolLoading = True

        ' Update destination with source value
        objDestinationTextBox.Text = objSourceTextBox.Text

        ' Reset loading flag
        m_bolLoading = False

    End Sub

#End Region

	' Set application icon
	Private Sub SetIcon()

		' Replaces the form's icon with the one ResourcesHandler supplies.
		Icon = ResourcesHandler.GetApplicationIcon()

	End Sub

	''' <summary>
	''' Wraps a version so that anything showing items through ToString displays a label, while
	''' Version still returns the wrapped object.
	''' </summary>
	Private Class VersionDisplay

        ''' <summary>
        ''' Set only by the constructor and exposed read-only through Version.
        ''' </summary>
        Private m_objVersion As MelbeTia.Data.Workspace.Version

        Public Sub New(ByVal objVersion As MelbeTia.Data.Workspace.Version)

            m_objVersion = objVersion

		End Sub

		Public ReadOnly Property Version As MelbeTia.Data.Workspace.Version
			Get
                Return m_objVersion
			End Get
        End Property

        Public Overrides Function ToString() As String
            ' For a version named Pro, this returns "Enable Pro Version", with the name inserted
            ' unchanged.
            Return "Enable " + m_objVersion.VersionName + " Version"
        End Function

    End Class

End Class
