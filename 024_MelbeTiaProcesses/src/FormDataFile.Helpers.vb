' Helper methods for the data-file form: they convert between month numbers and month names, blank
' out placeholder captions, reposition controls to suit the chosen Xero and QuickBooks connection
' types, and restore and save the form size through the active workspace's user options. The two
' month helpers work as a pair, with 0 standing for "no month" in both directions. SetFormSize
' reads the values that SaveFormSize writes.
Imports MelbeTia.Core
Imports MelbeTia.Core.Ado
Imports MelbeTia.Core.Excel
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.QBXML
Imports MelbeTia.Core.Xero


Imports MelbeTia.Core.Resources
Imports System.Windows.Forms

Partial Public Class FormDataFile
    Inherits System.Windows.Forms.Form

#Region "Members"

#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' Tries months 1 to 12 against the names produced by GetLastMonthInFinancialYeatToText,
    ''' ignoring case. For example, "march" gives 3, while empty or unmatched text gives 0.
    ''' </summary>
    Private Function GetLastMonthInFinancialYearFromText(strText As String) As Byte
        Dim byteResult As Byte = 0
        For byteMonth As Byte = 1 To 12	'Ranges from 1-12 - January-December
            If String.Compare(GetLastMonthInFinancialYeatToText(byteMonth), strText, True) = 0 Then	'Ignore case
                byteResult = byteMonth
                Exit For
            End If
        Next
        Return byteResult
    End Function

    Private Function GetLastMonthInFinancialYeatToText(intMonth As Byte) As String
        ' 0 maps to empty text, mirroring the 0 that the reverse lookup returns when nothing
        ' matches.
        If intMonth = 0 Then
            Return ""
        Else
            ' The year and day only make a valid date. "MMMM" gives the full month name in the
            ' current culture, so 7 gives "July" under English. Values above 12 make the DateTime
            ' constructor throw.
            Dim tmp As DateTime = New DateTime(2000, intMonth, 1)
            Return tmp.ToString("MMMM")
        End If
    End Function

    ''' <summary>
    ''' Placeholder captions become empty text, so they are never taken as a real company name.
    ''' </summary>
    Private Function ParseDataFileDetectedValue(strDataFileCompanyName As String) As String
        Select Case strDataFileCompanyName
            Case CAPTION_TO_BE_DETECTED
                Return ""
            Case CAPTION_TO_BE_SELECTED
                Return ""
            Case Else
                Return strDataFileCompanyName

        End Select
    End Function

#End Region


#Region "Form, Controls Handlers"

    Private Sub ResizeControls()
        ' In Sdk mode the company-name row goes 8 pixels below the private key box; otherwise it
        ' goes just under the connection type combo. The label, text box and browse button share
        ' one Top so they stay aligned.
        Select Case GetSelectedXeroConnectionType().Value
            Case XeroConnectionTypeEnum.Sdk
                lblXeroDataFileCompanyName.Top = txtXeroRsaSha1PrivateKey.Top + txtXeroRsaSha1PrivateKey.Height + 8
                txtXeroDataFileCompanyName.Top = lblXeroDataFileCompanyName.Top
                cmdBrowseXeroDataFile.Top = lblXeroDataFileCompanyName.Top
            Case Else
                lblXeroDataFileCompanyName.Top = cboXeroConnectionType.Top + cboXeroConnectionType.Height + 8
                txtXeroDataFileCompanyName.Top = lblXeroDataFileCompanyName.Top
                cmdBrowseXeroDataFile.Top = lblXeroDataFileCompanyName.Top
        End Select

        ' With OAuth the authorize button sits under the connection type combo; otherwise it sits
        ' under the data file path box.
        Select Case GetSelectedQuickbooksConnectionType().Value
            Case QuickbooksConnectionTypeEnum.OAuth
                cmdAuthorizeQuickbooks.Top = cboQuickbooksConnectionType.Top + cboQuickbooksConnectionType.Height + 8
            Case Else
                cmdAuthorizeQuickbooks.Top = txtQuickbooksDataFilePath.Top + txtQuickbooksDataFilePath.Height + 8
        End Select
    End Sub

    Private Sub SetIcon()
        Me.Icon = ResourcesHandler.GetApplicationIcon
    End Sub

    Private Sub SetFormSize()
        Dim objOptions As UserOptions = ActiveWorkspace.Singleton.UserOptions
        ' Raised to the minimum here, as Windows Forms does (Mono does not).
        Me.Height = Math.Max(objOptions.DataFileForm_Height, Me.MinimumSize.Height)
        Me.Width = Math.Max(objOptions.DataFileForm_Width, Me.MinimumSize.Width)
    End Sub

    ''' <summary>
    ''' Stores the current size so that SetFormSize can restore it later.
    ''' </summary>
    Private Sub SaveFormSize()
        Dim objOptions As UserOptions = ActiveWorkspace.Singleton.UserOptions
        objOptions.DataFileForm_Height = Me.Height
        objOptions.DataFileForm_Width = Me.Width
    End Sub

#End Region

End Class
