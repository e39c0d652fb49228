''' <summary>
''' Stands for the GALTAREX AccountRight API, both the local server (company file login in the
''' x-myobapi-cftoken header) and the cloud (bearer token of the OAuth server and the client's key
''' in x-myobapi-key, with the company file login unless the login is federated): the list of
''' company files, a file's accounting properties and company record, and its record collections
''' paged by $top and $skip.
''' </summary>
Public Module GALTAREX

    Public Function FindFile(ByVal strWhere As String, ByVal strID As String) As JObject
        Return CType(Program.Data("GALTAREX")(strWhere), JArray).Children(Of JObject)().FirstOrDefault(
            Function(o) String.Equals(CStr(o("Id")), strID, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>strPath is the part after "/AccountRight".</summary>
    Public Sub Handle(ByVal objContext As HttpListenerContext, ByVal strPath As String)
        Dim objRequest As HttpListenerRequest = objContext.Request
        Dim bolCloud As Boolean = objRequest.Headers("Authorization") IsNot Nothing
        Dim strWhere As String = If(bolCloud, "Cloud", "Local")
        Dim objGrant As Identity.Grant
        Dim strSegments() As String = strPath.Trim("/"c).Split(New Char() {"/"c}, 2)
        Dim strResource As String = If(strSegments.Length > 1, strSegments(1).Trim("/"c), "")
        Dim objFile As JObject = Nothing

        If bolCloud Then
            objGrant = Identity.FindAccessToken(objRequest, "GALTAREX")
            If objGrant Is Nothing OrElse Identity.IsExpired(objGrant) OrElse objRequest.Headers("x-myobapi-key") <> objGrant.ClientID Then
                Errors(objContext, 401, "OAuthTokenIsInvalid", "The supplied OAuth token (Bearer) is not valid")
                Exit Sub
            End If
        End If

        If strSegments(0).Length > 0 Then
            objFile = FindFile(strWhere, strSegments(0))
            If objFile Is Nothing Then
                Errors(objContext, 404, "ResourceNotFound", "The company file was not found.")
                Exit Sub
            End If
        End If

        ' The list of company files: all of them, or the one named.
        If strResource.Length = 0 Then
            Dim objList As New JArray
            For Each objItem As JObject In CType(Program.Data("GALTAREX")(strWhere), JArray)
                If objFile IsNot Nothing AndAlso objItem IsNot objFile Then Continue For
                ' ProductLevel, Country and the check-out fields are the same fixed values for
                ' every file here, while the real service reports each company file's own.
                objList.Add(New JObject(New JProperty("Id", objItem("Id")), New JProperty("Name", objItem("Name")),
                                        New JProperty("LibraryPath", objItem("LibraryPath")), New JProperty("ProductVersion", objItem("ProductVersion")),
                                        New JProperty("ProductLevel", New JObject(New JProperty("Code", 20), New JProperty("Name", "Standard"))),
                                        New JProperty("CheckedOutDate", Nothing), New JProperty("CheckedOutBy", Nothing),
                                        New JProperty("Uri", Program.BaseURL & "/accountright/" & CStr(objItem("Id"))),
                                        New JProperty("Country", "AU"), New JProperty("SerialNumber", objItem("SerialNumber"))))
            Next
            Reply(objContext, 200, "application/json", objList.ToString())
            Exit Sub
        End If

        ' A company file is opened with one of its logins; a federated cloud login sends none.
        If Not bolCloud OrElse objRequest.Headers("x-myobapi-cftoken") IsNot Nothing Then
            If Not CheckLogin(objFile, If(objRequest.Headers("x-myobapi-cftoken"), "")) Then
                Errors(objContext, 401, "InvalidCredentials", "Access denied")
                Exit Sub
            End If
        End If

        Select Case strResource.ToLower()
            Case "generalledger/accountingproperties"
                Reply(objContext, 200, "application/json", New JObject(New JProperty("CurrentFinancialYear", objFile("CurrentFinancialYear")),
                                                                       New JProperty("LastMonthFinancialYear", objFile("LastMonthFinancialYear"))).ToString())
            Case "company"
                Reply(objContext, 200, "application/json", New JObject(New JProperty("CompanyName", objFile("CompanyName")),
                                                                       New JProperty("SerialNumber", objFile("SerialNumber")),
                                                                       New JProperty("URI", Program.BaseURL & "/accountright/" & CStr(objFile("Id")) & "/Company")).ToString())
            Case Else
                Dim objItems As JArray = CType(objFile("Data")?.Children(Of JProperty)().FirstOrDefault(
                    Function(p) String.Equals(p.Name, strResource, StringComparison.OrdinalIgnoreCase))?.Value, JArray)
                If objItems Is Nothing Then
                    Errors(objContext, 404, "ResourceNotFound", "The resource was not found.")
                Else
                    Page(objContext, objItems)
                End If
        End Select
    End Sub

    ''' <summary>One page of a collection, with the link to the next page while there is one.</summary>
    Private Sub Page(ByVal objContext As HttpListenerContext, ByVal objItems As JArray)
        ' Only $top and $skip are read. OData options such as $filter and $orderby, which the real
        ' service honours, are ignored, so the whole collection is paged unfiltered.
        Dim objQuery As Dictionary(Of String, String) = ParseForm(objContext.Request.Url.Query)
        Dim intTop As Integer = 400
        Dim intSkip As Integer = 0
        Dim strNext As String = Nothing

        If objQuery.ContainsKey("$top") Then intTop = Math.Max(1, CInt(objQuery("$top")))
        If objQuery.ContainsKey("$skip") Then intSkip = Math.Max(0, CInt(objQuery("$skip")))
        If intSkip + intTop < objItems.Count Then
            strNext = Program.BaseURL & objContext.Request.Url.AbsolutePath & "?$top=" & CStr(intTop) & "&$skip=" & CStr(intSkip + intTop)
        End If
        Reply(objContext, 200, "application/json",
              New JObject(New JProperty("Items", New JArray(objItems.Skip(intSkip).Take(intTop))),
                          New JProperty("NextPageLink", strNext), New JProperty("Count", objItems.Count)).ToString())
    End Sub

    Private Function CheckLogin(ByVal objFile As JObject, ByVal strToken As String) As Boolean
        Dim strPair As String

        Try
            strPair = Encoding.ASCII.GetString(Convert.FromBase64String(strToken))
        Catch ex As Exception
            Return False
        End Try
        For Each objUser As JObject In objFile("Users")
            If String.Equals(CStr(objUser("UserName")) & ":" & CStr(objUser("Password")), strPair, StringComparison.Ordinal) Then Return True
        Next
        Return False
    End Function

    ''' <summary>A refusal in the indented JSON form the AccountRight API gives.</summary>
    Private Sub Errors(ByVal objContext As HttpListenerContext, ByVal intStatus As Integer, ByVal strName As String, ByVal strMessage As String)
        Dim objError As New JObject(New JProperty("Name", strName), New JProperty("Message", strMessage),
                                    New JProperty("AdditionalDetails", ""), New JProperty("ErrorCode", intStatus), New JProperty("Severity", "Error"))
        Reply(objContext, intStatus, "application/json",
              New JObject(New JProperty("Errors", New JArray(objError)), New JProperty("Information", "")).ToString())
    End Sub

End Module
