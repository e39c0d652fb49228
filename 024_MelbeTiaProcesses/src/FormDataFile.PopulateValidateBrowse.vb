' Fills the data file form's detail boxes for several accounting systems, builds the archive and
' get-data option controls, checks the entered company name and archive date, and runs the browse
' flows that pick a data file. Most populate methods either write one value into every matching
' box or, when the value is empty, zero or the default Date, show a placeholder caption. The
' archive-option populate methods save m_bolLoading, set it True while they change controls, and
' then restore the saved value, so a call made during another load leaves the flag as it found it.
' Several of them read the current file type combo and the archive method combo, so those
' selections must be made before they run. BrowseGALTAREXDatafilePath feeds its result back
' through the populate methods and then calls TestDataFileConnection.
Imports System.IO

Imports MelbeTia.Core
Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Dialogs._Constants
Imports MelbeTia.Core.GALTAREX
Imports MelbeTia.Core.Resources
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

Partial Public Class FormDataFile
    Inherits Form


#Region "DataFile Populate Methods"

    ' Populates the Data File's Company Name
    Private Sub PopulateDataFileCompanyName( _
     ByVal strDataFileCompanyName As String)

        ' The string must not be Nothing, since Length is read on it directly; an empty string is
        ' what selects the placeholder captions.
        If strDataFileCompanyName.Length > 0 Then
            txtMYOBDataFileCompanyName.Text = strDataFileCompanyName
            txtGALTAREXDataFileCompanyName.Text = strDataFileCompanyName
            txtQuickbooksDataFileCompanyName.Text = strDataFileCompanyName
            txtXeroDataFileCompanyName.Text = strDataFileCompanyName
            txtExoDataFileCompanyName.Text = strDataFileCompanyName
        Else
            ' MYOB and GALTAREX boxes say "to be detected", while QuickBooks, Xero and Exo say "to be
            ' selected". AssignDefaultCompanyNameFromDataFile skips both captions.
            txtMYOBDataFileCompanyName.Text = Me.CAPTION_TO_BE_DETECTED
            txtGALTAREXDataFileCompanyName.Text = Me.CAPTION_TO_BE_DETECTED
            txtQuickbooksDataFileCompanyName.Text = Me.CAPTION_TO_BE_SELECTED
            txtXeroDataFileCompanyName.Text = Me.CAPTION_TO_BE_SELECTED
            txtExoDataFileCompanyName.Text = Me.CAPTION_TO_BE_SELECTED
        End If
    End Sub

    ' Populates the Data File's Serial Number
    Private Sub PopulateDataFileSerialNumber( _
     ByVal strSerialNumber As String)

        ' txtXeroDataFileGUID is also written by PopulateDataFileGUID, so when both run, the later
        ' call decides what that box shows.
        If strSerialNumber.Length > 0 Then
            txtMYOBDataFileSerialNumber.Text = strSerialNumber
            txtGALTAREXDataFileSerialNumber.Text = strSerialNumber
            txtXeroDataFileGUID.Text = strSerialNumber
        Else
            txtMYOBDataFileSerialNumber.Text = Me.CAPTION_TO_BE_DETECTED
            txtGALTAREXDataFileSerialNumber.Text = Me.CAPTION_TO_BE_DETECTED
            txtXeroDataFileGUID.Text = Me.CAPTION_TO_BE_DETECTED
        End If
    End Sub

    ' Populates the Data File's Version Number
    Private Sub PopulateDataFileVersionNumber( _
     ByVal strVersionNumber As String)

        ' Only the two boxes named txtMYOB and txtGALTAREX get a version; the other systems'
        ' panels have no version box here.
        If strVersionNumber.Length > 0 Then
            txtMYOBDataFileVersionNumber.Text = strVersionNumber
            txtGALTAREXDataFileVersionNumber.Text = strVersionNumber
        Else
            txtMYOBDataFileVersionNumber.Text = Me.CAPTION_TO_BE_DETECTED
            txtGALTAREXDataFileVersionNumber.Text = Me.CAPTION_TO_BE_DETECTED
        End If
    End Sub

    ' Populates the Data File's Cloud File Location
    Private Sub PopulateDataFileServerURL( _
     ByVal strDataFileServerURL As String)

        ' Only the txtGALTAREX panel shows a server URL, and an empty URL shows the "to be
        ' detected" caption.
        If strDataFileServerURL.Length > 0 Then
            txtGALTAREXDataFileServerURL.Text = strDataFileServerURL
        Else
            txtGALTAREXDataFileServerURL.Text = Me.CAPTION_TO_BE_DETECTED
        End If
    End Sub

    ' Populates the Data File's GUID
    Private Sub PopulateDataFileGUID( _
     ByVal strDataFileGUID As String)

        ' Writes the same GUID box that PopulateDataFileSerialNumber fills, so the value from
        ' whichever call runs last is what stays on screen.
        If strDataFileGUID.Length > 0 Then
            txtGALTAREXDataFileGUID.Text = strDataFileGUID
            txtXeroDataFileGUID.Text = strDataFileGUID
        Else
            txtGALTAREXDataFileGUID.Text = Me.CAPTION_TO_BE_DETECTED
            txtXeroDataFileGUID.Text = Me.CAPTION_TO_BE_DETECTED
        End If
    End Sub


    ''' <summary>
    ''' Shows the current financial year in each system's read-only box and rebuilds the editable
    ''' year combo, which is only shown and enabled for DataFileTypeEnum.MYOB_AccountEdge_Mac.
    ''' </summary>
    Private Sub PopulateCurrentFinancialYear(ByVal intYear As Integer)
        Dim intRemovedYear As Integer
        Dim intCurrentYear As Integer
        Dim intStartYear As Integer
        Dim intEndYear As Integer
        Dim bolEnabled As Boolean
        Dim intVisible As Boolean

        ' Reads the file type combo each time, so the type must already be selected before this
        ' runs.
        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountEdge_Mac
                bolEnabled = True
                intVisible = True
            Case Else
                bolEnabled = False
                intVisible = False
        End Select

        intCurrentYear = DateTime.Now.Year


        ' Clean up the year in FY box
        cboMACCurrentFinancialYear.Items.Clear()
        ' The list runs from three years after the current year down to thirty years before it,
        ' which gives 34 entries with the newest first.
        intStartYear = intCurrentYear - 30
        intEndYear = intCurrentYear + 3
        For intRemovedYear = intEndYear To intStartYear Step -1
            cboMACCurrentFinancialYear.Items.Add(intRemovedYear.ToString)
        Next

        ' An Integer compared with Nothing is compared with 0, so a year of 0 is treated as
        ' unknown.
        If intYear <> Nothing Then
            txtMYOBCurrentFinancialYear.Text = intYear.ToString
            txtGALTAREXCurrentFinancialYear.Text = intYear.ToString
            txtQuickbooksCurrentFinancialYear.Text = intYear.ToString
            txtXeroCurrentFinancialYear.Text = intYear.ToString
            txtExoCurrentFinancialYear.Text = intYear.ToString
            txtCustomSampleCurrentFinancialYear.Text = intYear.ToString
            ' The Integer is converted to text implicitly when it is assigned to Text.
            cboMACCurrentFinancialYear.Text = intYear

        Else
            txtMYOBCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtGALTAREXCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtQuickbooksCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtXeroCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtExoCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtCustomSampleCurrentFinancialYear.Text = CAPTION_TO_BE_DETECTED
            ' When the year is unknown, the text boxes show the caption while the combo falls back
            ' to the current year, so the combo never shows the caption.
            cboMACCurrentFinancialYear.Text = intCurrentYear.ToString

        End If

        ' The label and combo are enabled and made visible together, both only for
        ' DataFileTypeEnum.MYOB_AccountEdge_Mac.
        lblMACCurrentFinancialYear.Enabled = bolEnabled
        cboMACCurrentFinancialYear.Enabled = bolEnabled
        lblMACCurrentFinancialYear.Visible = intVisible
        cboMACCurrentFinancialYear.Visible = intVisible

    End Sub

    ''' <summary>
    ''' Works the same way as PopulateCurrentFinancialYear, but for the last month of the financial
    ''' year, passed as a Byte month number.
    ''' </summary>
    Private Sub PopulateLastMonthInFinancialYear(ByVal intLastMonth As Byte)
        Dim strLastMonth As String
        Dim strRemovedMonth As Byte
        Dim bolEnabled As Boolean
        Dim intVisible As Boolean

        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountEdge_Mac
                bolEnabled = True
                intVisible = True
            Case Else
                bolEnabled = False
                intVisible = False
        End Select

        ' The month text is looked up before the combo is rebuilt, and it is used both for the
        ' text boxes and for the combo's own text.
        strLastMonth = Me.GetLastMonthInFinancialYeatToText(intLastMonth)

        ' Clean up the month in FY box
        cboMACLastMonthInFinancialYear.Items.Clear()

        ' Adds twelve items in month order, so month n ends up at index n - 1.
        For strRemovedMonth = 1 To 12
            cboMACLastMonthInFinancialYear.Items.Add(Me.GetLastMonthInFinancialYeatToText(strRemovedMonth))
        Next


        ' A Byte compared with Nothing is compared with 0, so month 0 means the month is unknown.
        If intLastMonth <> Nothing Then
            txtMYOBLastMonthInFinancialYear.Text = strLastMonth
            txtGALTAREXLastMonthInFinancialYear.Text = strLastMonth
            txtQuickbooksLastMonthInFinancialYear.Text = strLastMonth
            txtXeroLastMonthInFinancialYear.Text = strLastMonth
            txtExoLastMonthInFinancialYear.Text = strLastMonth
            txtCustomSampleLastMonthInFinancialYear.Text = strLastMonth
            cboMACLastMonthInFinancialYear.Text = strLastMonth
        Else
            txtMYOBLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtGALTAREXLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtQuickbooksLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtXeroLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtExoLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            txtCustomSampleLastMonthInFinancialYear.Text = CAPTION_TO_BE_DETECTED
            ' An unknown month selects index 0, which is the text for month 1, while every text
            ' box shows the caption.
            cboMACLastMonthInFinancialYear.SelectedIndex = 0
        End If

        lblMACLastMonthInFinancialYear.Enabled = bolEnabled
        cboMACLastMonthInFinancialYear.Enabled = bolEnabled
        lblMACLastMonthInFinancialYear.Visible = intVisible
        cboMACLastMonthInFinancialYear.Visible = intVisible
    End Sub

#End Region

#Region "InitializeOptions Populate Methods"

    ' Populates an Archive Historical Data Method drop down menu options
    Private Sub PopulateArchiveHistoricalDataMethod( _
     ByVal objSelectedMethod As ArchiveHistoricalDataMethod)
        Dim bolOldLoading As Boolean
        Dim objDefaultMethod As ArchiveHistoricalDataMethod

        ' The previous flag value is kept and restored at the end instead of being reset to False,
        ' so a call made inside a wider load leaves that load still marked as loading.
        bolOldLoading = m_bolLoading
        m_bolLoading = True

        ' A missing selection is treated as GetEverything, so objSelectedMethod is never Nothing
        ' after this point.
        If objSelectedMethod Is Nothing Then
            objSelectedMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetEverything)
        End If

        cboArchiveHistoricalDataMethod.Items.Clear()

        ' GetEverything and RemoveEverything are offered for every file type, and the list adds
        ' more methods only for the types matched below.
        cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetEverything))
        cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.RemoveEverything))


        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountRight_v13_V9, DataFileTypeEnum.MYOB_AccountRight_v12_V8
                ' The empty strings are plain separator rows between groups of methods, so code
                ' that reads the selected item may find a String instead of an
                ' ArchiveHistoricalDataMethod.
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDays))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanFinancialYears))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanMonths))
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDate))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveCurrentVariable))
                objDefaultMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth)

            ' AccountRight_Live and Xero_10 get the same reduced list, which leaves out the
            ' FinancialYears and Months archive options.
            Case DataFileTypeEnum.MYOB_AccountRight_Live
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDays))
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDate))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveCurrentVariable))
                objDefaultMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth)

            Case DataFileTypeEnum.Xero_10
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDays))
                cboArchiveHistoricalDataMethod.Items.Add("")
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveOlderThanDate))
                cboArchiveHistoricalDataMethod.Items.Add(New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.ArchiveCurrentVariable))
                objDefaultMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetCurrentMonth)

            ' Any other file type keeps only the two methods added above.
            Case Else
                objDefaultMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetEverything)

        End Select


        ' The licence fallback only applies when a data file is being added; in edit mode a stored
        ' method is shown even when its licence option is off.
        If m_intMode = DatafileEditModeEnum.AddDatafile Then

            If Not objSelectedMethod Is Nothing Then

                ' Example: a method that archives history, with UseArchiveHistory off, becomes
                ' GetEverything; a partial-get method with UsePartialGetData off is replaced the
                ' same way.
                If objSelectedMethod.IsArchivingHistory And Not m_objLicensingOptions.UseArchiveHistory Then
                    objSelectedMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetEverything)

                ElseIf objSelectedMethod.IsPartialGetData And Not m_objLicensingOptions.UsePartialGetData Then
                    objSelectedMethod = New ArchiveHistoricalDataMethod(ArchiveHistoricalDataMethodEnum.GetEverything)

                End If
            End If
        End If

        ' This is done while m_bolLoading is True, so any selection-change handling that checks
        ' the flag can tell this is a load and not a user choice.
        cboArchiveHistoricalDataMethod.SelectedItem = objSelectedMethod

        Dim bolEnabled As Boolean
        ' Deleting an archive is only possible when the method in effect archives history.
        If objSelectedMethod.IsArchivingHistory Then
            bolEnabled = True
        Else
            bolEnabled = False
        End If
        cmdDeleteArchive.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

    ' Populates an Archive Historical Data Method date
    Private Sub PopulateArchiveHistoricalDataMethodDate( _
     ByVal varDate As Date)
        Dim bolOldLoading As Boolean
        Dim objSelectedMethod As ArchiveHistoricalDataMethod
        Dim bolVisible As Boolean
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        ' Reads the archive method combo, so PopulateArchiveHistoricalDataMethod has to run first
        ' to put the right selection there.
        objSelectedMethod = GetSelectedArchiveHistoricalMethod()

        ' The date box is shown only for methods that use a fixed date.
        bolVisible = objSelectedMethod.UseFixedDate
        ' The note is shown only when the method both uses a fixed date and archives history,
        ' which is a narrower case than the date box.
        bolEnabled = bolVisible And objSelectedMethod.IsArchivingHistory

        ' The default Date value, which is what Nothing becomes for a Date, is shown as an empty
        ' box, and a hidden box is also cleared.
        If bolVisible AndAlso Date.Equals(varDate, Nothing) = False Then
            ' The "d" format gives the current culture's short date, which is the same culture
            ' Date.TryParse uses in ValidateArchiveHistoricalMethodDate.
            txtArchiveHistoricalDataMethodDate.Text = varDate.ToString("d")

        Else
            txtArchiveHistoricalDataMethodDate.Text = ""

        End If

        lblArchiveHistoricalDataMethodDate.Visible = bolVisible
        txtArchiveHistoricalDataMethodDate.Visible = bolVisible
        lblArchiveHistoricalDataMethodDateNote.Visible = bolEnabled

        lblArchiveHistoricalDataMethodDate.Enabled = bolVisible
        txtArchiveHistoricalDataMethodDate.Enabled = bolVisible
        lblArchiveHistoricalDataMethodDateNote.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

    ' Populates an Archive Historical Data Method's number of days
    Private Sub PopulateArchiveHistoricalDataMethodDays( _
     ByVal intDays As Integer)
        Dim bolOldLoading As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        ' The days box follows the selected method's UseFixedDays, so the method combo must be
        ' populated first.
        bolVisible = GetSelectedArchiveHistoricalMethod().UseFixedDays

        ' A hidden days box is reset to 7, so if the user later picks a days method, the box
        ' starts at 7 and not at a leftover value.
        If Not bolVisible Then
            intDays = 7
        End If

        txtArchiveHistoricalDataMethodDays.Text = intDays.ToString

        lblArchiveHistoricalDataMethodDays.Visible = bolVisible
        txtArchiveHistoricalDataMethodDays.Visible = bolVisible

        lblArchiveHistoricalDataMethodDays.Enabled = bolVisible
        txtArchiveHistoricalDataMethodDays.Enabled = bolVisible

        m_bolLoading = bolOldLoading
    End Sub

    ' Populates an Archive Historical Data Method's update history option
    Private Sub PopulateArchiveHistoricalDataMethodUpdateHistory( _
     ByVal bolUpdate As Boolean)
        Dim bolOldLoading As Boolean
        Dim bolVisible As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        ' The checkbox is offered only for DataFileTypeEnum.MYOB_AccountRight_v13_V9 and v12_V8,
        ' and only while the selected method archives history.
        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountRight_v13_V9, DataFileTypeEnum.MYOB_AccountRight_v12_V8
                If GetSelectedArchiveHistoricalMethod().IsArchivingHistory Then
                    bolVisible = True
                Else
                    bolVisible = False
                End If
            Case Else
                bolVisible = False
        End Select


        ' When the option is hidden, updating history is forced on, so the hidden checkbox is
        ' always left unchecked.
        If Not bolVisible Then
            bolUpdate = True
        End If

        ' The checkbox asks the opposite question ("don't update"), so its checked state is the
        ' inverse of bolUpdate.
        chkArchiveHistoricalDataDontUpdateHistory.Checked = Not bolUpdate

        chkArchiveHistoricalDataDontUpdateHistory.Visible = bolVisible
        chkArchiveHistoricalDataDontUpdateHistory.Enabled = bolVisible

        m_bolLoading = bolOldLoading
    End Sub


    ' Populates a Data File's Date Range for Get Data
    Private Sub PopulateGetDataDateRange( _
     ByVal varStartDate As Date, _
     ByVal varEndDate As Date)
        Dim bolOldLoading As Boolean
        Dim bolVisible As Boolean
        Dim bolEnabled As Boolean

        bolOldLoading = m_bolLoading
        m_bolLoading = True

        bolEnabled = False
        bolVisible = False

        ' The date range frame is shown for the three AccountRight types and hidden for every
        ' other type.
        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountRight_v13_V9, DataFileTypeEnum.MYOB_AccountRight_v12_V8, DataFileTypeEnum.MYOB_AccountRight_Live
                bolVisible = True
                ' The frame is editable when either licence option is present; without both, it
                ' stays visible but disabled.
                If m_objLicensingOptions.UseArchiveHistory Or m_objLicensingOptions.UsePartialGetData Then
                    bolEnabled = True
                End If
            Case Else
                bolVisible = False
                bolEnabled = False
        End Select

        ' A disabled frame is cleared, so dates left over from earlier cannot show in fields the
        ' user cannot change.
        If bolEnabled = False Then
            varStartDate = Nothing
            varEndDate = Nothing
        End If

        ' As with the archive date, the default Date value is shown as an empty box and any other
        ' value as a short date.
        If Date.Equals(varStartDate, Nothing) = False Then
            txtGetDataStartDate.Text = varStartDate.ToString("d")
        Else
            txtGetDataStartDate.Text = ""
        End If

        If Date.Equals(varEndDate, Nothing) = False Then
            txtGetDataEndDate.Text = varEndDate.ToString("d")
        Else
            txtGetDataEndDate.Text = ""
        End If

        ' The frame's visibility and the enabled state of each of its child controls are set
        ' separately.
        fraGetDataDateRange.Visible = bolVisible

        fraGetDataDateRange.Enabled = bolEnabled
        lblGetDataStartDate.Enabled = bolEnabled
        txtGetDataStartDate.Enabled = bolEnabled
        lblGetDataEndDate.Enabled = bolEnabled
        txtGetDataEndDate.Enabled = bolEnabled
        lblGetDataDateRangeNotes.Enabled = bolEnabled

        m_bolLoading = bolOldLoading
    End Sub

#End Region

#Region "Data File Field Validation Methods"

    ' Checks that the company name is not blank
    Private Function ValidateCompanyNameNotBlank() As Boolean
        Dim bolValid As Boolean

        ' Trimming means a name made only of spaces counts as blank.
        bolValid = (txtDataFileName.Text.Trim.Length > 0)

        If bolValid = False Then
            MessageBox.Show("The company name cannot be blank.  Please enter a company name.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtDataFileName.Focus()
        End If

        ValidateCompanyNameNotBlank = bolValid
    End Function

    ' Checks that the company name is not too long
    Private Function ValidateCompanyNameTooLong() As Boolean
        Dim bolValid As Boolean

        ' The limit is 50 characters after trimming, so spaces at either end do not count toward
        ' it.
        bolValid = (txtDataFileName.Text.Trim.Length <= 50)

        If bolValid = False Then
            MessageBox.Show("The company name is too long.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            txtDataFileName.Focus()
        End If

        ValidateCompanyNameTooLong = bolValid
    End Function

    ' Checks whether the company name is not already taken
    Private Function ValidateCompanyNameExists() As Boolean
        Dim strName As String
        Dim bolValid As Boolean

        strName = txtDataFileName.Text.Trim
        ' The name is checked against m_objDataFiles.Exists using the trimmed text.
        Select Case m_intMode
            Case DatafileEditModeEnum.AddDatafile
                If m_objDataFiles.Exists(strName) = False Then
                    bolValid = True
                Else
                    bolValid = False
                End If

            Case DatafileEditModeEnum.EditDatafile
                ' When editing, keeping the file's own name passes, and the comparison ignores
                ' case; for example, renaming "Acme" to "ACME" passes even though Exists would
                ' find "Acme".
                If String.Compare(m_objDataFile.DataFileName, strName, True) = 0 Or m_objDataFiles.Exists(strName) = False Then
                    bolValid = True
                Else
                    bolValid = False
                End If
        End Select


        ' If m_intMode is neither add nor edit, bolValid keeps its default of False and this error
        ' is shown; unlike the other checks, focus is not moved here.
        If bolValid = False Then
            MessageBox.Show("The company data file name is already taken.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ValidateCompanyNameExists = bolValid
    End Function


    ' Checks that the company has been set and then ask if want to assign it
    Private Sub AssignDefaultCompanyNameFromDataFile()
        Dim strProposedName As String
        Dim strCurrentName As String
        Dim strCompanyName As String

        strProposedName = txtDataFileName.Text.Trim

        ' Picks the detail box that holds the name for the selected file type; any type not listed
        ' here, such as v13_V9, gets an empty name and no prompt.
        Select Case GetSelectedDataFileType().DataFileTypeID
            Case DataFileTypeEnum.MYOB_AccountRight_v12_V8
                strCurrentName = txtMYOBDataFileCompanyName.Text

            Case DataFileTypeEnum.MYOB_AccountRight_Live
                strCurrentName = txtGALTAREXDataFileCompanyName.Text

            Case DataFileTypeEnum.Quickbooks
                strCurrentName = txtQuickbooksDataFileCompanyName.Text

            Case DataFileTypeEnum.Xero_10
                strCurrentName = txtXeroDataFileCompanyName.Text

            ' For the custom sample and Salesforce types, the proposed name is the text of the
            ' path combo and not a detected company name.
            Case DataFileTypeEnum.CustomSample, DataFileTypeEnum.Salesforce
                strCurrentName = cboCustomSampleDatafilePath.Text

            Case Else
                strCurrentName = ""

        End Select

        strCompanyName = strCurrentName

        ' AndAlso makes sure the question is only asked when the name box is empty and the source
        ' holds a real value. The "to be selected" caption is compared case-sensitively and the
        ' "to be detected" caption case-insensitively.
        If strProposedName.Length = 0 AndAlso strCurrentName.Length > 0 AndAlso String.Compare(strCurrentName, CAPTION_TO_BE_SELECTED, False) <> 0 AndAlso String.Compare(strCurrentName, CAPTION_TO_BE_DETECTED, True) <> 0 _
        AndAlso MessageBox.Show(
        "Do you want to set the company name to " & strCurrentName & "?",
        "Assign Company Name",
        MessageBoxButtons.YesNo,
        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' The text taken from the detail box is copied as it is, without trimming.
            txtDataFileName.Text = strCompanyName
        End If


    End Sub

    ' Checks that a date is valid according to form recognition
    Private Function ValidateArchiveHistoricalMethodDate() As Boolean
        Dim datDate As Date
        Dim bolValid As Boolean

        ' An empty date box is accepted, which matches the hidden box that
        ' PopulateArchiveHistoricalDataMethodDate clears.
        If txtArchiveHistoricalDataMethodDate.Text.Length > 0 Then
            ' TryParse uses the current culture, and the parsed date is thrown away because only
            ' whether it parses is checked.
            bolValid = Date.TryParse(txtArchiveHistoricalDataMethodDate.Text, datDate)
        Else
            bolValid = True
        End If


        If bolValid = False Then
            MessageBox.Show("The fixed date entered for which to archive historical data is not valid.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

        ValidateArchiveHistoricalMethodDate = bolValid
    End Function

#End Region

#Region "Browsing Methods"

    ' Displays a File dialog to select the data file
    Private Function BrowseMYOBDatafilePath() As Boolean
        Dim objDataFileType As DataFileType
        Dim objMYOBDataFileType As DataFileType
        Dim strCaption As String
        Dim strPath As String
        Dim strFilters As String
        Dim bolChange As Boolean

        Try
            bolChange = False

            objDataFileType = GetSelectedDataFileType()
            strCaption = "Select data file"

            strPath = txtMYOBDatafilePath.Text
            ' The filter has two entries, known data file extensions and all files, with the file
            ' type's short caption in the first label.
            strFilters = objDataFileType.ShortCaption & " data files (*.myo;*.dat;*.prm;*.pls)|*.myo;*.dat;*.prm;*.pls|All Files (*.*)|*.*"
            ' An empty return means the dialog was cancelled, and the function then returns False
            ' without changing anything.
            strPath = StandardDialogs.BrowseForFileOpen(strPath, strFilters, strCaption)

            If strPath.Length > 0 Then

                ' A file reported with the GALTAREX extension is an AccountRight Live file. Its path
                ' is not stored in this case. If the user agrees, the data file type combo is
                ' switched instead, and True is returned even though no path was set.
                If FileSystemWrapper.GetFileExtension(strPath) = "GALTAREX" Then
                    objMYOBDataFileType = m_objDataFileTypes.ItemByID(DataFileTypeEnum.MYOB_AccountRight_v12_V8)
                    objDataFileType = m_objDataFileTypes.ItemByID(DataFileTypeEnum.MYOB_AccountRight_Live)

                    ' Answering Yes switches the file type combo to AccountRight_Live; answering
                    ' No leaves both the type and the path as they were and returns False.
                    bolChange = MessageBox.Show("The data file selected is not an '" & objMYOBDataFileType.Caption & "' data file." & System.Environment.NewLine & System.Environment.NewLine & "It is actually an '" & objDataFileType.Caption & "' data file." & System.Environment.NewLine & System.Environment.NewLine & "Do you want to change to the correct data file type now?", "Change Data File Type", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                    If bolChange Then
                        cboDatafileType.SelectedItem = objDataFileType
                    End If


                Else
                    txtMYOBDatafilePath.Text = strPath
                    ' True tells the caller a new path was stored.
                    bolChange = True

                End If
            End If
        Catch objException As Exception
            ' Any exception during the browse is shown as a general error and the function returns
            ' False.
            MessageBox.Show("Errors occurred selecting file.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolChange = False

        End Try

        BrowseMYOBDatafilePath = bolChange
    End Function

    ' Displays a File dialog box to select the executable path used for COM object
    Private Sub BrowseMYOBExePath()
        Dim strPath As String

        ' The current path is passed in as the starting point for the dialog, and an empty result
        ' keeps the old value.
        strPath = StandardDialogs.BrowseMYOBExePath(txtMYOBExePath.Text)

        If strPath.Length > 0 Then
            txtMYOBExePath.Text = strPath
        End If
    End Sub

    ' Displays a list dialog to select a server or cloud data file
    Private Sub BrowseGALTAREXDatafilePath()
        Dim clsGALTAREXDataFiles As New GALTAREXDataFileInformations
        Dim objGALTAREXDataFile As GALTAREXDataFileInformation
        Dim objColumnHeaders() As ColumnHeader
        Dim colItems As New List(Of ListViewItem)
        Dim objItem As ListViewItem
        Dim objSelectedItem As ListViewItem
        Dim strCloudProvider As String
        Dim strLatestVersion As String
        Dim strThisVersion As String
        Dim enuConnectionType As GALTAREXConnectionTypeEnum
        Dim enuSystemResult As SystemResultEnum
        Dim enuProcessResult As GALTAREXProcessorResultEnum
        Dim clsGALTAREXProcessor As Core.GALTAREX.GALTAREXProcessor
        Dim objDialog As ListDialog
        Dim clsDataFile As Data.Workspace.DataFile
        Dim objConnection As DataFileConnection
        Dim bolCancel As Boolean
        Dim bolExit As Boolean
        Dim bolRetry As Boolean
        Dim bolContinue As Boolean

        ' The connection type is read from the form before the data file object below is built
        ' from the form's fields.
        enuConnectionType = GetSelectedGALTAREXConnectionType.Value

        ' Confirm there is a connection to the cloud
        If enuConnectionType = GALTAREXConnectionTypeEnum.Cloud Then
            bolContinue = True
            ' Each check only runs if the one before it passed, but the result of CheckUpdateTLS
            ' is not used, so only the Internet Explorer check can stop the browse.
            If bolContinue Then bolContinue = Checks.CheckInternetExplorerAvailable(True, False)
            If bolContinue Then Checks.CheckUpdateTLS(Nothing, False, True)

        Else
            bolContinue = True
        End If


        If bolContinue Then

            ' Creates a data file object
            clsDataFile = New Data.Workspace.DataFile
            ' The temporary DataFile is filled from the current form fields, so the processor
            ' below sees any connection settings that have not been saved yet.
            PopulateDataFileObject(clsDataFile)

            ' The word chosen here is placed in the list dialog's instructions.
            Select Case clsDataFile.GALTAREXConnectionType.Value
                Case GALTAREXConnectionTypeEnum.Server
                    strCloudProvider = "server"
                Case GALTAREXConnectionTypeEnum.Cloud
                    strCloudProvider = "cloud"
                Case Else
                    strCloudProvider = "local"
            End Select


            ' Create and retrieve the processor for the data file selected
            objConnection = New DataFileConnection
            ' The processor is taken from the DataFileConnection after PrepareGALTAREXProcessor
            ' has set it up for this data file.
            objConnection.PrepareGALTAREXProcessor(clsDataFile)
            clsGALTAREXProcessor = objConnection.GALTAREXProcessor

            ' Each pass resets the result to success, asks for authorisation again if the
            ' processor uses the cloud, and retrieves the file list. The loop only repeats when
            ' the error dialog asks for a retry.
            Do

                ' Prepare processor
                enuProcessResult = GALTAREXProcessorResultEnum.CompletedSuccessfully

                ' Attempts to obtain an access token
                If enuProcessResult = GALTAREXProcessorResultEnum.CompletedSuccessfully AndAlso clsGALTAREXProcessor.UseCloud Then
                    ' The authorise dialog is given the form's stored m_objDataFile together with
                    ' the processor, and it records any access code on the processor.
                    With New AuthorizeDataFileDialog(m_objDataFile, clsGALTAREXProcessor)
                        .ShowDialog()
                    End With

                    ' An empty or missing access code is treated as the user cancelling, so no
                    ' token request is made.
                    If clsGALTAREXProcessor.CloudAccessCode Is Nothing = False AndAlso clsGALTAREXProcessor.CloudAccessCode.Length > 0 Then
                        enuProcessResult = clsGALTAREXProcessor.ObtainCloudAccessToken()
                    Else
                        ' Cancelled because appears there is no access code
                        enuProcessResult = GALTAREXProcessorResultEnum.CancelledByUser
                    End If
                End If


                ' Attempts to access the data file
                If enuProcessResult = GALTAREXProcessorResultEnum.CompletedSuccessfully Then
                    ' RetrieveDataFiles fills clsGALTAREXDataFiles, which the list dialog below is
                    ' built from.
                    enuProcessResult = clsGALTAREXProcessor.RetrieveDataFiles(True, clsGALTAREXDataFiles)
                End If

                ' Gets the result and passes it to the error handler
                Select Case enuProcessResult

                    ' A cancellation ends the loop without any error dialog, and the code after it
                    ' then does nothing because the result is not success.
                    Case GALTAREXProcessorResultEnum.CompletedSuccessfully,
                         GALTAREXProcessorResultEnum.CancelledByUser
                        bolRetry = False

                    Case Else
                        enuSystemResult = DataFileConnection.GetGALTAREXSystemResult(enuProcessResult, clsDataFile.GALTAREXConnectionType.Value)

                        ' The processor's result is first turned into a system result, and the
                        ' dialog then shows the last URL and response headers; its Retry property
                        ' decides whether the loop runs again.
                        With New DataFileConnectionErrorDialog(clsDataFile, OpenDataFileConnectionEnum.Setup, Nothing, False, enuSystemResult, clsGALTAREXProcessor.LastURL, clsGALTAREXProcessor.LastResponseHeaders, "")
                            .ShowDialog()
                            bolRetry = .Retry
                        End With
                End Select

            Loop Until bolRetry = False


            ' Processes each data file information structure
            If enuProcessResult = GALTAREXProcessorResultEnum.CompletedSuccessfully Then
                strLatestVersion = ""
                objSelectedItem = Nothing

                For Each objGALTAREXDataFile In clsGALTAREXDataFiles
                    objItem = New ListViewItem({objGALTAREXDataFile.Path, objGALTAREXDataFile.Version})
                    objItem.Tag = objGALTAREXDataFile
                    colItems.Add(objItem)

                    ' The preselected row is the one whose path matches txtMYOBDatafilePath,
                    ' compared without regard to case.
                    If String.Compare(txtMYOBDatafilePath.Text, objGALTAREXDataFile.Path, True) = 0 Then
                        objSelectedItem = objItem
                    End If

                    ' Check latest version
                    If strLatestVersion.Length = 0 Or ValidationWrapper.CompareVersionString(objGALTAREXDataFile.Version, strLatestVersion) >= 0 Then
                        ' The first file always sets the latest version, and later files replace
                        ' it when CompareVersionString ranks them equal or higher, so the result
                        ' is the highest-ranked version in the list.
                        strLatestVersion = objGALTAREXDataFile.Version
                    End If

                Next

                ' If no path matched, the first row is preselected; with no files at all, no row
                ' is selected.
                If objSelectedItem Is Nothing AndAlso colItems.Count > 0 Then
                    objSelectedItem = colItems(0)
                End If

                ' Cache token and refresh tokens
                CacheGALTAREXAccessRefreshToken(clsGALTAREXProcessor.CloudAccessToken, clsGALTAREXProcessor.CloudRefreshToken)

                ' Sets details about the columns
                ReDim objColumnHeaders(1)
                ' The column widths come from the user options, with 400 and 60 passed in for the
                ' path and version columns.
                objColumnHeaders(0) = ListDialog.NewColumnHeader("Path", m_objUserOptions.DataFileGALTAREXSelectionForm_ColumnPathWidth(400), HorizontalAlignment.Left)
                objColumnHeaders(1) = ListDialog.NewColumnHeader("Version", m_objUserOptions.DataFileGALTAREXSelectionForm_ColumnVersionWidth(60), HorizontalAlignment.Left)

                ' The dialog's size comes from the last size saved in the user options.
                objDialog = New ListDialog
                With objDialog
                    .Title = "Select the location of your MYOB data file"
                    .Instructions = "Select the location of your MYOB data file within the " & strCloudProvider & " library."

                    .Columns = objColumnHeaders
                    .Items = colItems.ToArray()
                    .SelectedItem = objSelectedItem

                    .ShowInTaskbar = True
                    .TopMost = False
                    .MinimumSize = New Size(600, 400)
                    .DialogWidth = m_objUserOptions.DataFileGALTAREXSelectionForm_Width
                    .DialogHeight = m_objUserOptions.DataFileGALTAREXSelectionForm_Height
                End With


                ' Show dialog until good selection or a cancellation
                Do
                    ' bolExit is True when the list has to be shown again, so the loop repeats
                    ' until a file is accepted or the dialog is left.
                    objDialog.ShowDialog()

                    ' The dialog size and column widths are saved after every showing, including a
                    ' cancelled one.
                    m_objUserOptions.DataFileGALTAREXSelectionForm_Width = objDialog.DialogWidth
                    m_objUserOptions.DataFileGALTAREXSelectionForm_Height = objDialog.DialogHeight

                    m_objUserOptions.DataFileGALTAREXSelectionForm_ColumnPathWidth = objColumnHeaders(0).Width
                    m_objUserOptions.DataFileGALTAREXSelectionForm_ColumnVersionWidth = objColumnHeaders(1).Width

                    ' Only an OK result goes on to check the selection; any other result leaves
                    ' the loop with nothing changed.
                    Select Case objDialog.DialogResult
                        Case DialogResultEnum.OK
                            ' OK with no row selected leaves the loop without changing anything.
                            If objDialog.SelectedItem Is Nothing = False Then
                                objGALTAREXDataFile = DirectCast(objDialog.SelectedItem.Tag, GALTAREXDataFileInformation)
                                If objGALTAREXDataFile Is Nothing = False Then

                                    ' Cloud files skip the version check entirely.
                                    If enuConnectionType = GALTAREXConnectionTypeEnum.Cloud Then
                                        bolExit = False

                                    Else
                                        strThisVersion = objGALTAREXDataFile.Version

                                        ' The file is accepted without asking when either version
                                        ' is empty or when it ranks at least as high as the
                                        ' latest; for example, with files at versions 2 and 3,
                                        ' picking the version 3 file goes straight through.
                                        If strThisVersion.Length = 0 Or strLatestVersion.Length = 0 Or ValidationWrapper.CompareVersionString(strThisVersion, strLatestVersion) >= 0 Then
                                            bolExit = False

                                        Else
                                            ' Picking an older file asks for confirmation, and
                                            ' answering No sets bolExit so the list is shown
                                            ' again.
                                            bolExit = MessageBox.Show(
                                            "The data file selected may be old (" & strThisVersion & ") as there are files that use a more recent version of MYOB (" & strLatestVersion & ")." & System.Environment.NewLine & System.Environment.NewLine &
                                            "Are you sure you want to use the selected data file?",
                                            "Newer MYOB Files Detected",
                                            MessageBoxButtons.YesNo,
                                            MessageBoxIcon.Question) = Windows.Forms.DialogResult.No
                                        End If

                                    End If

                                    ' Path, name, version, GUID and server URL are all filled from
                                    ' the chosen file, and then the connection is tested.
                                    If bolExit = False Then
                                        PopulateDatafilePath(objGALTAREXDataFile.Path)
                                        PopulateDataFileCompanyName(objGALTAREXDataFile.Name)
                                        PopulateDataFileVersionNumber(objGALTAREXDataFile.Version)
                                        PopulateDataFileGUID(objGALTAREXDataFile.UID)
                                        PopulateDataFileServerURL(objGALTAREXDataFile.DataFileServerURL)

                                        ' The connection is tested right away, while this setup
                                        ' flow is still running.
                                        TestDataFileConnection(True, OpenDataFileConnectionEnum.Setup)

                                    End If


                                Else

                                    ' No data file selected
                                    MessageBox.Show("A data file must be selected.", "No Data File Selected", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                    ' A selected row with no file information attached shows an
                                    ' error and brings the list back.
                                    bolExit = True

                                End If

                            Else
                                ' OK with no selected row ends the loop.
                                bolExit = False

                            End If

                        Case Else
                            bolExit = False

                    End Select

                Loop While bolExit

            End If
        End If

    End Sub


    Private Sub BrowseXeroDataFile()
        Dim enuConnectionType As XeroConnectionTypeEnum

        ' The Xero connection type decides which of the two browse methods handles the selection.
        enuConnectionType = GetSelectedXeroConnectionType.Value

        ' Only the API key type goes to BrowseXeroDataFile20, and every other type goes to
        ' BrowseXeroDataFile10a.
        If enuConnectionType = Data.Workspace.XeroConnectionTypeEnum.APIKey Then
            BrowseXeroDataFile20()

        Else
            BrowseXeroDataFile10a()

        End If

    End Sub

#End Region

End Class
