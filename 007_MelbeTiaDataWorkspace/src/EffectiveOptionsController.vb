Imports MelbeTia.Data.Configuration

''' <summary>
''' Keeps the EffectiveOptions cache current by listening to licensing, workspace options and data
''' files, and answers its requests for data-file figures.
''' </summary>
Public Class EffectiveOptionsController

  'Class members 
  Private WithEvents m_objLicensing As Licensing
  Private WithEvents m_objDataFiles As DataFiles
  Private WithEvents m_objWorkspaceOptions As WorkspaceOptions
  Private WithEvents m_objEffectiveOptions As EffectiveOptions

  'Constructors/destructors
  Friend Sub New(ByVal objEffectiveOptions As EffectiveOptions, ByVal objDataFiles As DataFiles)

    'Save reference to the Effective Options
    m_objEffectiveOptions = objEffectiveOptions
    m_objDataFiles = objDataFiles

    ' Licensing and WorkspaceOptions are captured once here. If they are later replaced on the
    ' EffectiveOptions, this controller keeps handling events from the earlier objects.
    m_objLicensing = objEffectiveOptions.Licensing
    m_objWorkspaceOptions = objEffectiveOptions.WorkspaceOptions

  End Sub

  'Event Handlers

  'Captures events concerning options from other classes and updates them
  'from the Licensing Classes.
  Private Sub m_objLicensing_Updated(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objLicensing.Updated
    'The licensing has changed
    'Change all options accordingly
    m_objEffectiveOptions.CacheOptions()

  End Sub

  Private Sub m_objWorkspaceOptions_Updated(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objWorkspaceOptions.Updated
    'Change all options accordingly
    m_objEffectiveOptions.CacheOptions()
  End Sub

  ''' <summary>
  ''' A data file change refreshes only the company-dependent options, not the whole cache.
  ''' </summary>
  Private Sub m_objDataFiles_Updated(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objDataFiles.Updated
    'Check to see if the data file had been set up to use consolidations
    m_objEffectiveOptions.CacheCompanyDependantOptions()
  End Sub

  'Get the active data file count
  Private Sub m_objEffectiveOptions_RequestActiveDataFileCount(ByVal sender As Object, ByVal e As CountEventArgs) Handles m_objEffectiveOptions.RequestActiveDataFileCount
    ' The answer is passed back through the event args, which the raiser reads after the event
    ' returns.
    e.Count = m_objDataFiles.ActiveCount
  End Sub

  'Get the current YTD Month
  Private Sub m_objEffectiveOptions_RequestLastMonthInFinancialYear(ByVal sender As Object, ByVal e As CountEventArgs) Handles m_objEffectiveOptions.RequestLastMonthInFinancialYear
    e.Count = m_objDataFiles.GetMasterLastMonthInFinancialYear()
  End Sub
End Class
