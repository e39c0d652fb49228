' Offers a RefreshWorksheet entry point taking an Excel interop worksheet, force, ensure-data and
' silent flags, and a refresh reason.
Option Explicit Off

Public Class RefreshSheetProcessor

    Public Sub New()

    End Sub 'New

    Public Sub RefreshWorksheet(ByVal objWorksheet As Microsoft.Office.Interop.Excel.Worksheet, ByVal bolForce As Boolean, ByVal bolEnsureGetData As Boolean, ByVal bolSilent As Boolean, ByVal intRefreshReason As RefreshReasonEnum)

    End Sub

End Class
