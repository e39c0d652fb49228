' Applies and removes worksheet protection as described by a definition cell on the sheet. GetDef
' finds the first cell that uses the ProtectSheetDef function and builds its settings from it. It
' falls back to defaults (no password, protection off) when no such cell is found or the search
' fails. ProtectWorksheet and UnprotectWorksheet both fetch those settings and turn off Excel
' alerts while they work. Afterwards they restore the previous alert setting and report the
' outcome as a Boolean, catching any exceptions raised along the way.
Imports Microsoft.Office.Interop
Imports MelbeTia.Core.Excel


Public Class ProtectSheetProcessor

  '
  '  Remove the protection
  '
  Public Function UnprotectWorksheet(objWorksheet As Excel.Worksheet) As Boolean
    ' A literal is passed for the ByRef flag, so whether the sheet was protected is not reported
    ' back to the caller.
    Return UnprotectWorksheet(objWorksheet, False)
  End Function
  ''' <summary>
  ''' Returns True when the sheet ends up unprotected, and bolWasProtected records the state before
  ''' any attempt is made.
  ''' </summary>
  Public Function UnprotectWorksheet(objWorksheet As Excel.Worksheet, ByRef bolWasProtected As Boolean) As Boolean
    Dim objApplication As Excel.Application = Nothing
    Dim bolResetAlerts As Boolean
    Try


      objApplication = objWorksheet.Application
      ' The prior alert setting is saved so it can be put back after the Try block, whether or not
      ' an exception occurred.
      bolResetAlerts = objApplication.DisplayAlerts
      objApplication.DisplayAlerts = False

      Dim objProtectDef As ProtectSheetDef = GetDef(objWorksheet)

      If objProtectDef IsNot Nothing Then

        bolWasProtected = objWorksheet.ProtectContents

        If objWorksheet.ProtectContents Then

          objWorksheet.Unprotect(objProtectDef.Password)
        End If
        ' If the stored password did not lift protection, a second attempt is made without a
        ' password.
        If objWorksheet.ProtectContents Then

          objWorksheet.Unprotect()
        End If

        UnprotectWorksheet = Not objWorksheet.ProtectContents
      Else

        bolWasProtected = False
        'no defined protection
        UnprotectWorksheet = True
      End If

    Catch ex As Exception

      ' Any exception reports failure and clears the was-protected flag, even if the sheet had
      ' been protected.
      UnprotectWorksheet = False
      bolWasProtected = False
    End Try
    ' This stays Nothing when reading Application threw, and in that case there is nothing to
    ' restore.
    If objApplication IsNot Nothing Then
      objApplication.DisplayAlerts = bolResetAlerts
    End If
  End Function



  '
  '  We have an option to determine if the worksheet should be
  '  protected
  Public Function ProtectWorksheet(objWorksheet As Excel.Worksheet) As Boolean
    Return ProtectWorksheet(objWorksheet, ProtectSheetModeEnum.ProtectRefreshing)
  End Function
  ''' <summary>
  ''' Returns True when the mode's switch is off or when protection took effect. When the definition
  ''' cell is on a different sheet than objWorksheet, no branch assigns a result, so the function
  ''' returns False.
  ''' </summary>
  Public Function ProtectWorksheet(objWorksheet As Excel.Worksheet, intMode As ProtectSheetModeEnum) As Boolean
    Dim objApplication As Excel.Application = Nothing
    Dim bolResetAlerts As Boolean
    Try

      objApplication = objWorksheet.Application
      bolResetAlerts = objApplication.DisplayAlerts
      objApplication.DisplayAlerts = False

      Dim objProtectDef As ProtectSheetDef = GetDef(objWorksheet)

      'if this worksheet matches the definition worksheet
      If objProtectDef IsNot Nothing AndAlso objWorksheet Is objProtectDef.Worksheet Then

        ' ProtectPublishing consults ProtectOnPublish, and every other mode, including
        ' LeaveAllFigures (value 0), consults ProtectOnRefresh.
        Select Case intMode

          Case ProtectSheetModeEnum.ProtectPublishing

            If objProtectDef.ProtectOnPublish Then


              ' Locks contents but leaves formatting, sorting, filtering, hyperlinks and pivot
              ' tables usable, while blocking row and column insertion and deletion.
              ' UserInterfaceOnly lets code keep editing the sheet.
              objWorksheet.Protect(objProtectDef.Password,
                                        DrawingObjects:=False,
                                        Contents:=True,
                                        Scenarios:=True,
                                        UserInterfaceOnly:=True,
                                        AllowFormattingCells:=True,
                                        AllowFormattingColumns:=True,
                                        AllowFormattingRows:=True,
                                        AllowInsertingColumns:=False,
                                        AllowInsertingRows:=False,
                                        AllowInsertingHyperlinks:=True,
                                        AllowDeletingColumns:=False,
                                        AllowDeletingRows:=False,
                                        AllowSorting:=True,
                                        AllowFiltering:=True,
                                        AllowUsingPivotTables:=True)

              ' With UserInterfaceOnly protection in place, this lets users expand and collapse
              ' outline groups.
              objWorksheet.EnableOutlining = True
              ProtectWorksheet = objWorksheet.ProtectContents

            Else
              ProtectWorksheet = True 'nothing to do

            End If

          Case Else

            If objProtectDef.ProtectOnRefresh Then


              ' Uses the same options as the publishing branch; the two branches differ only in
              ' which switch gates them.
              objWorksheet.Protect(objProtectDef.Password,
                                        DrawingObjects:=False,
                                        Contents:=True,
                                        Scenarios:=True,
                                        UserInterfaceOnly:=True,
                                        AllowFormattingCells:=True,
                                        AllowFormattingColumns:=True,
                                        AllowFormattingRows:=True,
                                        AllowInsertingColumns:=False,
                                        AllowInsertingRows:=False,
                                        AllowInsertingHyperlinks:=True,
                                        AllowDeletingColumns:=False,
                                        AllowDeletingRows:=False,
                                        AllowSorting:=True,
                                        AllowFiltering:=True,
                                        AllowUsingPivotTables:=True)

              objWorksheet.EnableOutlining = True
              ProtectWorksheet = objWorksheet.ProtectContents

            Else
              ProtectWorksheet = True 'nothing to do

            End If

        End Select


      End If

    Catch ex As Exception

      ProtectWorksheet = False
    End Try
    If objApplication IsNot Nothing Then
      objApplication.DisplayAlerts = bolResetAlerts
    End If
  End Function

  '
  '  Select the definitions cell
  '  If not defined, create the defaults
  '
  Friend Function GetDef(objWorksheet As Excel.Worksheet) As ProtectSheetDef

    Try
      Dim objFormulaFinder As FormulaParser = New FormulaParser()

      'find the range of cells on the worksheet which have the appropriate lookup
      Dim objSearchRange As Excel.Range = objFormulaFinder.ReturnLookupRange(objWorksheet, ProtectSheetDef.PROTECT_SHEET_DEF_LOOKUP, True)

      ' Only the first matching cell is used, and any further definitions on the sheet are
      ' ignored.
      Dim objDefs() As Excel.Range = objFormulaFinder.ReturnFunctionCells(objSearchRange, ProtectSheetDef.PROTECT_SHEET_DEF)
      'take the first one
      If objDefs IsNot Nothing AndAlso objDefs.Length > 0 Then

        Dim objDefCell As Excel.Range = objDefs(0)
        Dim objReturn As ProtectSheetDef = New ProtectSheetDef
        objReturn.Populate(objDefCell)

        Return objReturn
      Else

        ' A default definition has both switches off, so ProtectWorksheet then succeeds without
        ' protecting anything.
        Return GetDefaultDef(objWorksheet)
      End If


    Catch ex As Exception

      Return GetDefaultDef(objWorksheet)

    End Try

  End Function

	''' <summary>
	''' Builds a definition bound to the given worksheet with no cell, so the worksheet identity
	''' check in ProtectWorksheet passes.
	''' </summary>
	Private Function GetDefaultDef(objWorksheet As Excel.Worksheet) As ProtectSheetDef


		Dim objReturn As ProtectSheetDef = New ProtectSheetDef
		objReturn.PopulateDefaults(objWorksheet)
		Return objReturn

	End Function


End Class
