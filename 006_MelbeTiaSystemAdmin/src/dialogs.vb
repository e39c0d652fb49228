' Opens modal editing and selection dialogs for system configuration objects such as licensable
' reports, data file types, data warehouses, products, editions, tables, profiles and system
' options, and tells the caller whether the user confirmed with OK. Most helpers hand the caller's
' collection and item to a dedicated form, show it modally and turn its DialogResult into a
' Boolean. The text-dialog helpers attach a validator, then write the entered value back, either
' adding a new entry or renaming an existing one. The multi-selection helpers offer a whole
' collection with the current links preselected, and on OK they replace those links. The edition
' picker returns the chosen object rather than a flag.
#Region " Imports "

Imports MelbeTia.Core.Dialogs
Imports MelbeTia.Core.Resources
Imports MelbeTia.Core
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace

#End Region

''' <summary>
''' Holds only shared functions and is never instantiated. Each function builds its own dialog, so
''' no state is kept between calls.
''' </summary>
Friend NotInheritable Class Dialogs

    ''' <summary>
    ''' Gives the form the whole report collection along with the report being edited and the
    ''' editions it can refer to. Returns True only when the form closes with OK.
    ''' </summary>
    Public Shared Function ShowEditLicensableReport(ByVal objLicensableReports As LicensableReports, ByVal objLicensableReport As LicensableReport, ByVal objSystemEditions As SystemEditions) As Boolean

        ' With On Error Resume Next, a failing statement is skipped and execution moves on, so the
        ' function still reaches its Return even if the form throws.
        On Error Resume Next

        Dim objFormLicensableReport As New FormLicensableReport()

        objFormLicensableReport.LicensableReports = objLicensableReports
        objFormLicensableReport.LicensableReport = objLicensableReport
        objFormLicensableReport.SystemEditions = objSystemEditions

        objFormLicensableReport.ShowDialog()

        ' Compares against the Core dialogs OK constant, so any other result, such as a cancel,
        ' gives False.
        Dim bolReturnValue As Boolean = objFormLicensableReport.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        ' The result is captured before Dispose so that it is read while the form is still alive.
        objFormLicensableReport.Dispose()
        objFormLicensableReport = Nothing

        Return bolReturnValue

    End Function


    ''' <summary>
    ''' Works like ShowEditLicensableReport but for a data file type. The result starts as True and
    ''' is then overwritten by the OK comparison after the dialog closes.
    ''' </summary>
    Public Shared Function ShowEditDataFileType(ByVal objDataFileTypes As DataFileTypes, ByVal objDataFileType As DataFileType, ByVal objSystemEditions As SystemEditions) As Boolean

        Dim bolReturnValue As Boolean = True

        On Error Resume Next

        Dim objFormDataFileType As New FormDataFileType()

        objFormDataFileType.DataFileTypes = objDataFileTypes
        objFormDataFileType.DataFileType = objDataFileType
        objFormDataFileType.SystemEditions = objSystemEditions

        objFormDataFileType.ShowDialog()
        bolReturnValue = objFormDataFileType.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        objFormDataFileType.Dispose()
        objFormDataFileType = Nothing

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Edits one table prefix in a single-line text dialog. On OK it keeps the prefix collection up
    ''' to date, adding the prefix or swapping it for its new text. Returns whether OK was pressed.
    ''' </summary>
    Public Shared Function ShowEditDataFileTypePrefix(ByVal objPrefixes As DataFileTypePrefixes, ByVal strPrefix As String) As Boolean

        On Error Resume Next

        Dim strOldValue As String
        Dim strNewValue As String

        Dim formTextDialog As TextDialog

        Dim returnValue As Boolean = False

        formTextDialog = New TextDialog()

        formTextDialog.Title = "Table Prefix"

        formTextDialog.Instructions = "Table Prefix"

        formTextDialog.Icon = ResourcesHandler.GetApplicationIcon()

        ' The validator gets the collection and the prefix being edited, so the dialog can judge
        ' the entered text against both before it allows OK.
        formTextDialog.Validation = New ValidateDataFileTypePrefix(objPrefixes, strPrefix)

        ' The current prefix is preloaded so the user edits it instead of typing it from scratch.
        formTextDialog.TextValue = strPrefix

        formTextDialog.ShowDialog()
        returnValue = (formTextDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)

        If returnValue Then

            ' The old value is taken from the argument before it is overwritten two lines below.
            ' Without that, the old and new values would always match.
            strOldValue = strPrefix

            strNewValue = formTextDialog.TextValue

            strPrefix = strNewValue

            ' If the original prefix is not in the collection, the entry is treated as new and
            ' only added. For example, editing "tmp" that is not yet stored into "tmp_" calls
            ' AddPrefix("tmp_").
            If Not objPrefixes.Exists(strOldValue) Then

                objPrefixes.AddPrefix(strNewValue)

            Else

                ' The prefix exists, so it is replaced only when the text changed. Editing "abc"
                ' to "xyz" removes "abc" and then adds "xyz". Confirming "abc" unchanged leaves
                ' the collection untouched.
                If strOldValue <> strNewValue Then

                    objPrefixes.RemovePrefix(strOldValue)
                    objPrefixes.AddPrefix(strNewValue)

                End If

            End If

        End If

        formTextDialog = Nothing

        Return returnValue

    End Function

    ''' <summary>
    ''' Passes the warehouse collection, the warehouse being edited and the editions to the form.
    ''' Returns True on OK, and the form is disposed before returning.
    ''' </summary>
    Public Shared Function ShowEditSystemDataWarehouse(ByVal objSystemDataWarehouses As SystemDataWarehouses, _
                                                       ByVal objSystemDataWarehouse As SystemDataWarehouse, _
                                                       ByVal objSystemEditions As SystemEditions) As Boolean

        On Error Resume Next

        Dim objFormSystemDataWarehouse As New FormSystemDataWarehouse()

        objFormSystemDataWarehouse.SystemDataWarehouses = objSystemDataWarehouses
        objFormSystemDataWarehouse.SystemDataWarehouse = objSystemDataWarehouse
        objFormSystemDataWarehouse.SystemEditions = objSystemEditions

        objFormSystemDataWarehouse.ShowDialog()

        Dim bolReturnValue As Boolean = objFormSystemDataWarehouse.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        objFormSystemDataWarehouse.Dispose()
        objFormSystemDataWarehouse = Nothing

        Return bolReturnValue

    End Function


    ''' <summary>
    ''' Product editor. It takes no editions, only the product collection and the product itself.
    ''' </summary>
    Public Shared Function ShowEditProduct(ByVal objSystemProducts As SystemProducts, ByVal objSystemProduct As SystemProduct) As Boolean

        On Error Resume Next

        Dim objFormProduct As New FormProduct()

        objFormProduct.SystemProducts = objSystemProducts
        objFormProduct.SystemProduct = objSystemProduct

        objFormProduct.ShowDialog()

        Dim bolReturnValue As Boolean = objFormProduct.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        objFormProduct.Dispose()
        objFormProduct = Nothing

        Return bolReturnValue
    End Function

    ''' <summary>
    ''' Edition editor. It receives the full edition collection together with the edition being
    ''' edited.
    ''' </summary>
    Public Shared Function ShowEditSystemEdition(ByVal objSystemEditions As SystemEditions, ByVal objSystemEdition As SystemEdition) As Boolean

        On Error Resume Next

        Dim objFormSystemEdition As New FormSystemEdition

        objFormSystemEdition.SystemEditions = objSystemEditions
        objFormSystemEdition.SystemEdition = objSystemEdition

        objFormSystemEdition.ShowDialog()

        Dim bolReturnValue As Boolean = objFormSystemEdition.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        ' Clearing the local only drops this reference. The result has already been copied into
        ' bolReturnValue.
        objFormSystemEdition = Nothing

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Table editor. It passes the table collection and the table to the form and reports whether
    ''' OK was pressed.
    ''' </summary>
    Public Shared Function ShowEditTable(ByVal objTables As Tables, ByVal objTable As Table) As Boolean

        On Error Resume Next

        Dim objFormTable As New FormTable()

        objFormTable.Tables = objTables
        objFormTable.Table = objTable

        objFormTable.ShowDialog()

        Dim bolReturnValue As Boolean = objFormTable.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Edits a table uniqueness field name in a text dialog and keeps the table's UniquenessFields
    ''' collection in step with the edit. Returns whether OK was pressed.
    ''' </summary>
    Public Shared Function ShowEditTableUniquenessField(ByVal objTable As Table, ByVal objField As TableUniquenessField) As Boolean

        On Error Resume Next

        Dim strOldValue As String
        Dim strNewValue As String

        Dim formTextDialog As TextDialog

        Dim returnValue As Boolean = False

        formTextDialog = New TextDialog()

        formTextDialog.Title = "Uniqueness Name"

        formTextDialog.Instructions = "Uniqueness Name"

        formTextDialog.Icon = ResourcesHandler.GetApplicationIcon()

        ' The field's current name is preloaded as the editable text.
        formTextDialog.TextValue = objField.FieldName

        ' The validator is built from the table and the field, so the entered name can be checked
        ' against that table's other uniqueness fields.
        formTextDialog.Validation = New ValidateTableUniquenessField(objTable, objField)

        formTextDialog.ShowDialog()
        returnValue = (formTextDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)

        If returnValue Then

            ' The old name must be read before FieldName is reassigned on the next lines. The
            ' existence check and the rename below both depend on it.
            strOldValue = objField.FieldName

            strNewValue = formTextDialog.TextValue

            ' The field object itself is renamed first. AddField and RenameField then receive an
            ' object that already carries the new name.
            objField.FieldName = strNewValue

            ' Existence is checked by the old name. A field not yet in the collection is added.
            ' For an existing one, RenameField gets both names so the collection can update its
            ' entry, but only when the name really changed.
            If Not objTable.UniquenessFields.FieldExists(strOldValue) Then

                objTable.UniquenessFields.AddField(objField)

            Else

                If strOldValue <> strNewValue Then

                    objTable.UniquenessFields.RenameField(objField, strOldValue, strNewValue)

                End If

            End If

        End If

        formTextDialog = Nothing

        Return returnValue

    End Function

    ''' <summary>
    ''' Same flow as ShowEditTableUniquenessField, applied to one deprecated name of a table and to
    ''' the table's DeprecatedNames collection.
    ''' </summary>
    Public Shared Function ShowEditTableDeprecatedName(ByVal objTable As Table, ByVal objDeprecatedName As TableDeprecatedName) As Boolean

        On Error Resume Next

        Dim strOldValue As String
        Dim strNewValue As String

        Dim formTextDialog As TextDialog

        Dim returnValue As Boolean = False

        formTextDialog = New TextDialog()

        formTextDialog.Title = "Deprecated Table Name"

        formTextDialog.Instructions = "Deprecated Table Name"

        formTextDialog.Icon = ResourcesHandler.GetApplicationIcon()

        formTextDialog.Validation = New ValidateTableDeprecatedName(objTable, objDeprecatedName)

        formTextDialog.TextValue = objDeprecatedName.DeprecatedName

        formTextDialog.ShowDialog()
        returnValue = (formTextDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK)


        If returnValue Then

            ' The old name is captured before DeprecatedName is overwritten, so that the lookup at
            ' the Exists check uses the stored name.
            strOldValue = objDeprecatedName.DeprecatedName

            strNewValue = formTextDialog.TextValue

            objDeprecatedName.DeprecatedName = strNewValue

            ' A name the table does not yet hold is added as a new entry. For an existing one,
            ' Rename is called only when the text differs. For example, "OldOrders" edited to
            ' "OrdersV1" is renamed, while an unchanged name is left alone.
            If Not objTable.DeprecatedNames.Exists(strOldValue) Then

                objTable.DeprecatedNames.AddDeprecatedName(objDeprecatedName)

            Else

                If strOldValue <> strNewValue Then

                    objTable.DeprecatedNames.Rename(objDeprecatedName, strOldValue, strNewValue)

                End If

            End If

        End If

        formTextDialog = Nothing

        Return returnValue

    End Function

    ''' <summary>
    ''' Profile editor. Besides the profile collection and the profile, the form also receives the
    ''' table list and the editions.
    ''' </summary>
    Public Shared Function ShowEditProfile(ByVal objProfiles As SystemProfiles, ByVal objProfile As SystemProfile, ByVal objTables As Tables, ByVal objSystemEditions As SystemEditions) As Boolean

        On Error Resume Next

        Dim bolReturnValue As Boolean = False

        Dim objFormProfile As New FormSystemProfile()

        objFormProfile.SystemProfiles = objProfiles
        objFormProfile.SystemProfile = objProfile
        objFormProfile.Tables = objTables
        objFormProfile.SystemEditions = objSystemEditions

        objFormProfile.ShowDialog()

        bolReturnValue = objFormProfile.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        objFormProfile = Nothing

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Lets the user choose which system profiles are linked. A Try/Catch is used here instead of
    ''' On Error Resume Next, so failures are reported to the user and give False.
    ''' </summary>
    Public Shared Function ShowEditLinkedLicensedProfiles(ByVal objSystemProfiles As SystemProfiles, ByVal objLinkedLicensedProfiles As LinkedProfiles) As Boolean

        Dim objMultiSelectionDialog As MultiSelectionDialog

        Dim arrSystemProfiles() As Object
        Dim arrLinkedSystemProfiles() As Object

        Dim bolReturnValue As Boolean

        Try

            ' With no profiles there is nothing to choose from. The user gets an error message and
            ' the dialog is never opened.
            If (objSystemProfiles.Count > 0) Then

                ' Both collections are turned into object arrays, because the multi-selection
                ' dialog works with plain arrays of items.
                arrSystemProfiles = objSystemProfiles.ToArray

                arrLinkedSystemProfiles = objLinkedLicensedProfiles.ToArray

                objMultiSelectionDialog = New MultiSelectionDialog()

                objMultiSelectionDialog.Icon = ResourcesHandler.GetApplicationIcon
                objMultiSelectionDialog.Title = "Assign System Profiles to this edition"
                ' MustSelect is off, so OK may be accepted with nothing ticked. The Clear below
                ' would then leave the profile links empty.
                objMultiSelectionDialog.MustSelect = False
                objMultiSelectionDialog.DialogWidth = 500

                objMultiSelectionDialog.Items = arrSystemProfiles
                ' The current links are preselected, so on opening the dialog shows the existing
                ' assignment.
                objMultiSelectionDialog.SelectedItems = arrLinkedSystemProfiles

                objMultiSelectionDialog.ShowDialog()

                bolReturnValue = objMultiSelectionDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

                If bolReturnValue Then

                    arrLinkedSystemProfiles = objMultiSelectionDialog.SelectedItems()

                    ' The links are replaced as a whole, not merged. Clear runs first so that
                    ' deselected profiles are dropped. For example, links {A, B} with the
                    ' selection {B, C} end up as {B, C}.
                    objLinkedLicensedProfiles.Clear()
                    objLinkedLicensedProfiles.AddSystemProfiles(arrLinkedSystemProfiles)

                End If

            Else

                MessageBox.Show("No system profiles to select.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolReturnValue = False

            End If

        Catch ex As Exception

            ' The full exception text, including its stack trace, is shown to the user. The
            ' function then returns False.
            MessageBox.Show("Errors occurred editing linked profiles." & Environment.NewLine & Environment.NewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolReturnValue = False

        End Try

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Same selection flow as ShowEditLinkedLicensedProfiles, applied to licensable reports and the
    ''' edition's linked reports.
    ''' </summary>
    Public Shared Function ShowEditLinkedLicensedReport(ByVal objReports As LicensableReports, ByVal objLinkedLicensedReports As LinkedReports) As Boolean

        Dim objMultiSelectionDialog As MultiSelectionDialog

        Dim arrReports() As Object
        Dim arrLinkedLicensedReports() As Object

        Dim bolReturnValue As Boolean

        Try

            If (objReports.Count > 0) Then

                arrReports = objReports.ToArray

                arrLinkedLicensedReports = objLinkedLicensedReports.ToArray

                objMultiSelectionDialog = New MultiSelectionDialog()

                objMultiSelectionDialog.Icon = ResourcesHandler.GetApplicationIcon
                objMultiSelectionDialog.Title = "Assign reports to this edition"
                objMultiSelectionDialog.MustSelect = False
                objMultiSelectionDialog.DialogWidth = 500

                objMultiSelectionDialog.Items = arrReports
                objMultiSelectionDialog.SelectedItems = arrLinkedLicensedReports

                objMultiSelectionDialog.ShowDialog()

                bolReturnValue = objMultiSelectionDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

                If bolReturnValue Then

                    arrLinkedLicensedReports = objMultiSelectionDialog.SelectedItems()

                    ' Clearing before AddReports makes the confirmed selection the complete new
                    ' set of linked reports.
                    objLinkedLicensedReports.Clear()
                    objLinkedLicensedReports.AddReports(arrLinkedLicensedReports)

                End If

            Else

                MessageBox.Show("No reports to select.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolReturnValue = False

            End If

        Catch ex As Exception

            MessageBox.Show("Errors occurred editing linked reports." & Environment.NewLine & Environment.NewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolReturnValue = False

        End Try

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Same selection flow, applied to data file types. It stops with an error message when the
    ''' type collection is empty.
    ''' </summary>
    Public Shared Function ShowEditLinkedLicensedDataFileTypes(ByVal objDataFileTypes As DataFileTypes,
                                                               ByVal objLinkedLicensedDataFileTypes As LinkedDataFileTypes) As Boolean

        Dim objMultiSelectionDialog As MultiSelectionDialog

        Dim arrDataFileTypes() As Object
        Dim arrLinkedLicensedDataFileTypes() As Object

        Dim bolReturnValue As Boolean

        Try

            If (objDataFileTypes.Count > 0) Then

                arrDataFileTypes = objDataFileTypes.ToArray

                arrLinkedLicensedDataFileTypes = objLinkedLicensedDataFileTypes.ToArray

                objMultiSelectionDialog = New MultiSelectionDialog()

                objMultiSelectionDialog.Icon = ResourcesHandler.GetApplicationIcon
                objMultiSelectionDialog.Title = "Assign data file types to this edition"
                objMultiSelectionDialog.MustSelect = False
                objMultiSelectionDialog.DialogWidth = 500

                objMultiSelectionDialog.Items = arrDataFileTypes
                objMultiSelectionDialog.SelectedItems = arrLinkedLicensedDataFileTypes

                objMultiSelectionDialog.ShowDialog()

                bolReturnValue = objMultiSelectionDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

                If bolReturnValue Then

                    arrLinkedLicensedDataFileTypes = objMultiSelectionDialog.SelectedItems()

                    ' Deselected data file types are dropped here, because the list is cleared
                    ' before the chosen items are added back.
                    objLinkedLicensedDataFileTypes.Clear()
                    objLinkedLicensedDataFileTypes.AddDataFileTypes(arrLinkedLicensedDataFileTypes)

                End If

            Else

                MessageBox.Show("No data file types to select.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolReturnValue = False

            End If

        Catch ex As Exception

            MessageBox.Show("Errors occurred editing linked data file types." & Environment.NewLine & Environment.NewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolReturnValue = False

        End Try

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Same selection flow, applied to system data warehouses and the edition's linked warehouses.
    ''' </summary>
    Public Shared Function ShowEditLinkedLicensedSystemDataWarehouses(ByVal objSystemDataWarehouses As SystemDataWarehouses,
                                                                      ByVal objLinkedSystemDataWarehouses As LinkedSystemDataWarehouses) As Boolean

        Dim objMultiSelectionDialog As MultiSelectionDialog

        Dim arrSystemDataWarehouses() As Object
        Dim arrLinkedLicensedSystemDataWarehouses() As Object

        Dim bolReturnValue As Boolean

        Try

            If (objSystemDataWarehouses.Count > 0) Then

                arrSystemDataWarehouses = objSystemDataWarehouses.ToArray

                arrLinkedLicensedSystemDataWarehouses = objLinkedSystemDataWarehouses.ToArray

                objMultiSelectionDialog = New MultiSelectionDialog()

                objMultiSelectionDialog.Icon = ResourcesHandler.GetApplicationIcon
                objMultiSelectionDialog.Title = "Assign system data warehouses to this edition"
                objMultiSelectionDialog.MustSelect = False
                objMultiSelectionDialog.DialogWidth = 500

                objMultiSelectionDialog.Items = arrSystemDataWarehouses
                objMultiSelectionDialog.SelectedItems = arrLinkedLicensedSystemDataWarehouses

                objMultiSelectionDialog.ShowDialog()

                bolReturnValue = objMultiSelectionDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

                If bolReturnValue Then

                    arrLinkedLicensedSystemDataWarehouses = objMultiSelectionDialog.SelectedItems()

                    ' The linked warehouses end up exactly matching the items the dialog returned.
                    objLinkedSystemDataWarehouses.Clear()
                    objLinkedSystemDataWarehouses.AddSystemDataWarehouses(arrLinkedLicensedSystemDataWarehouses)

                End If

            Else

                MessageBox.Show("No system data warehouses to select.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                bolReturnValue = False

            End If

        Catch ex As Exception

            MessageBox.Show("Errors occurred editing linked system data warehouses." & Environment.NewLine & Environment.NewLine & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            bolReturnValue = False

        End Try

        Return bolReturnValue

    End Function

    ''' <summary>
    ''' Passes the options, the editions, a mode value and a flag for warning about an unlicensed
    ''' edition to the form. Returns True when it closes with OK.
    ''' </summary>
    Public Shared Function ShowEditSystemOptions(ByVal objSystemOptions As SystemOptions, ByVal intMode As SystemOptionsDialogModeEnum, ByVal objSystemEditions As SystemEditions, ByVal bolWarnEditionIsNotLicensed As Boolean) As Boolean

        On Error Resume Next

        Dim enmDialogResult As Core.Dialogs._Constants.DialogResultEnum

        Dim objFormSystemOptions As New FormSystemOptions()

        objFormSystemOptions.SystemOptions = objSystemOptions
        objFormSystemOptions.SystemEditions = objSystemEditions
        objFormSystemOptions.Mode = intMode
        objFormSystemOptions.WarnEditionIsNotLicensed = bolWarnEditionIsNotLicensed

        objFormSystemOptions.ShowDialog()

        ' The result is stored in a local first, so it survives after the form reference is
        ' cleared and can still be compared at the Return.
        enmDialogResult = objFormSystemOptions.DialogResult()

        objFormSystemOptions = Nothing

        Return enmDialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

    End Function

    ''' <summary>
    ''' Asks the user to pick one edition from a drop-down list. Returns the chosen SystemEdition on
    ''' OK and Nothing otherwise.
    ''' </summary>
    Public Shared Function ShowSelectSystemEdition(ByVal objSystemEditions As SystemEditions) As SystemEdition

        On Error Resume Next

        Dim formDropDownDialog As DropDownDialog

        formDropDownDialog = New DropDownDialog

        formDropDownDialog.Icon = ResourcesHandler.GetApplicationIcon()
        formDropDownDialog.Items = objSystemEditions.ToArray
        ' No item is preselected and no descriptions are shown, so the list starts without a
        ' choice.
        formDropDownDialog.SelectedItem = Nothing
        formDropDownDialog.Descriptions = Nothing
        formDropDownDialog.Title = "Select the edition"
        formDropDownDialog.Instructions = "Select the edition"
        ' DropDownList style only allows picking a listed item and does not allow free text, so
        ' the selected item always comes from the edition array.
        formDropDownDialog.Style = ComboBoxStyle.DropDownList

        formDropDownDialog.ShowDialog()

        If formDropDownDialog.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK Then
            ' The cast is needed because the dialog holds plain objects. If it fails, On Error
            ' Resume Next skips the assignment and the function returns its default, Nothing.
            ShowSelectSystemEdition = CType(formDropDownDialog.SelectedItem, SystemEdition)
        Else
            ShowSelectSystemEdition = Nothing
        End If

    End Function

    ''' <summary>
    ''' Shows the licence key entry form, which checks, saves and adds the key itself.
    ''' </summary>
    Public Shared Function ShowAddRegistrationKey() As Boolean

        ' Without an error handler here, any exception from the form reaches the caller. The form
        ' is disposed only after its result has been read.
        Dim objFormAddRegistrationKey As New Processes.AddRegistrationKeyForm()

        objFormAddRegistrationKey.ShowDialog()
        Dim bolReturnValue As Boolean = objFormAddRegistrationKey.DialogResult = Core.Dialogs._Constants.DialogResultEnum.OK

        objFormAddRegistrationKey.Dispose()

        Return bolReturnValue

    End Function


End Class
