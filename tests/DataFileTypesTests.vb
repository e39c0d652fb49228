Imports System.Threading
Imports MelbeTia.Data.Configuration
Imports MelbeTia.Data.Workspace
Imports MelbeTia.Processes

''' <summary>
''' The data file types the shipped configuration offers on the data file screen (FormDataFile),
''' with the MYOB ODBC driver list the install layout ships (MYOBODBC.ini).
''' </summary>
<Collection("ActiveAppSpace")>
Public Class DataFileTypesTests

    <Fact>
    Public Sub AddDataFileOffersEachConnectedTypeAndListsMYOBODBCDrivers()
        Dim objAppSpace As ActiveAppSpace = ProcessesTests.NewAppSpace()
        ProcessesTests.AddActiveWorkspace(objAppSpace, "Types")

        Dim objDataFile As DataFile = Nothing
        Try
            StartUiThread(Sub() Dialogs.ShowAddDataFile(objDataFile))
            Dim objForm As Form = WaitForForm("FormDataFile")
            Dim objTypes As ComboBox = FindControl(Of ComboBox)(objForm, "cboDatafileType")
            ' Under Mono the form shows before its Load ran: a pick counts once the name box has the focus.
            Dim objWatch As Stopwatch = Stopwatch.StartNew
            Do Until CBool(objForm.Invoke(New Func(Of Boolean)(Function() objTypes.Items.Count > 0 AndAlso objForm.ActiveControl IsNot Nothing AndAlso objForm.ActiveControl.Name = "txtDataFileName")))
                Assert.True(objWatch.ElapsedMilliseconds < 20000, "FormDataFile did not load")
                Thread.Sleep(100)
            Loop
            Dim objOffered As New List(Of DataFileTypeEnum)
            OnForm(objForm, Sub() objOffered.AddRange(objTypes.Items.Cast(Of DataFileType).Select(Function(o) CType(o.DataFileTypeID, DataFileTypeEnum))))
            Assert.Contains(DataFileTypeEnum.MYOB, objOffered)
            Assert.Contains(DataFileTypeEnum.Quickbooks, objOffered)
            Assert.Contains(DataFileTypeEnum.XERO, objOffered)
            Assert.Contains(DataFileTypeEnum.MYOBMAC, objOffered)
            Assert.Contains(DataFileTypeEnum.MYOBEXO, objOffered)

            ' MYOB warns that its ODBC driver is 32-bit where the system is 64-bit.
            objForm.BeginInvoke(New Action(Sub() objTypes.SelectedItem = objTypes.Items.Cast(Of DataFileType).First(Function(o) o.DataFileTypeID = DataFileTypeEnum.MYOB)))
            If Environment.Is64BitProcess Then
                Dim objBox As Form = WaitForForm("MessageBoxForm")
                Assert.Equal("Warning", CStr(objBox.Invoke(New Func(Of String)(Function() objBox.Text))))
                objBox.Invoke(New Action(Sub() objBox.Close()))
            End If
            ' The MYOB tab is laid in once the pick is handled.
            objWatch.Restart()
            Do Until CBool(objForm.Invoke(New Func(Of Boolean)(Function() objForm.Controls.Find("cboMYOBConnectionType", True).Any)))
                Assert.True(objWatch.ElapsedMilliseconds < 20000, "the MYOB tab was not shown")
                Thread.Sleep(100)
            Loop
            Dim strDrivers As String = Nothing
            OnForm(objForm, Sub()
                                Dim objConnection As ComboBox = FindControl(Of ComboBox)(objForm, "cboMYOBConnectionType")
                                objConnection.SelectedItem = objConnection.Items.Cast(Of MYOBConnectionType).First(Function(o) o.Value = MYOBConnectionTypeEnum.ODBC)
                                strDrivers = String.Join(";", FindControl(Of ComboBox)(objForm, "cboMYOBODBCDriver").Items.Cast(Of Object))
                            End Sub)
            Assert.Equal("(Auto Detect);MYOB ODBC Driver", strDrivers)
        Finally
            For Each objForm As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray
                Try
                    objForm.Invoke(New Action(Sub() objForm.Close()))
                Catch ex As Exception
                End Try
            Next
        End Try
    End Sub

End Class
