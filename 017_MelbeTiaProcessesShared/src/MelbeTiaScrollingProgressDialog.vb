' Builds a progress dialog branded from the active app space's initialisation options: application
' icon, company name, motto and website caption, plus a logo image loaded from the progress-logo
' file only when that file exists.
Option Explicit Off

Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core.Dialogs

Public Class MelbeTiaScrollingProgressDialog
    Inherits ScrollingProgressDialog

    Public Sub New()

        ' With Resume Next, a failing assignment or image load is skipped and construction still
        ' finishes.
        On Error Resume Next

        Dim options As InitialisationOptions = ActiveAppSpace.Singleton.InitialisationOptions

        Dim strFileName As String

        Me.Icon = ResourcesHandler.GetApplicationIcon
        Me.CompanyName = options.ProductCompanyName
        Me.CompanyMoto = options.ProductCompanyMoto
        Me.WebsiteCaption = options.ProductWebsite

        strFileName = AppSpaceFileSystem.GetImageResourceProgressLogoFile

        If FileSystemWrapper.FileExists(strFileName) Then
            Me.FormPicture = Image.FromFile(strFileName)
        Else
            Me.FormPicture = Nothing
        End If


    End Sub


End Class
