' Converts between XML and JSON text with Newtonsoft.Json and turns JSON record arrays into
' DataTables. Both table builders follow the same path: parse the text, take the first array found
' anywhere in it, and build one flat JObject per element. They collect these into a new JArray and
' deserialize that into a DataTable. XmlToJson and both builders return an empty string or Nothing
' on any failure, while the JSON-to-XML pair lets parse errors reach the caller.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Xml
Imports System.Data
Imports System.Linq

Public Class JsonWrapper
	Public Shared Function XmlToJson(ByVal strXml As String) As String

		Try
			Dim objDocument As XmlDocument

			objDocument = New XmlDocument()
			objDocument.LoadXml(strXml)

			Return JsonConvert.SerializeXmlNode(objDocument)
		Catch ex As Exception
			Return ""
		End Try
	End Function

	Public Shared Function JsonToXml(ByVal strJson As String) As String

		Return JsonToXmlDocument(strJson).OuterXml
	End Function

	Public Shared Function JsonToXmlDocument(ByVal strJson As String) As XmlDocument

		' A top-level array cannot become an XML document directly, so it is wrapped as the
		' property "object" of a new object; under the "root" element each array item then becomes
		' a repeated object element.
		If strJson.StartsWith("[") AndAlso strJson.EndsWith("]") Then
			strJson = "{ ""object"": " + strJson + "}"
		End If
		JsonToXmlDocument = JsonConvert.DeserializeXmlNode(strJson, "root")
	End Function

	Public Shared Function CreatDataTable_Customer(ByVal strJSON As String, ByVal bolAddCompanyName As Boolean) As DataTable
		Dim objJsonData As JToken
		Dim objNewData As New JArray()
		Dim objDataRow As JObject
		Dim objNewRow As JObject
		Dim objPropertyy As JProperty
		Dim strCompanyName As String = Nothing
		Dim strLastName As String = Nothing
		Dim strFirstName As String = Nothing

		Try
			' Load JObject from string 
			objJsonData = JObject.Parse(strJSON).Descendants().Where(Function(d) TypeOf (d) Is JArray).First

			' Rows come from the first array descendant in document order. If there is none, First
			' throws and the method returns Nothing, and an array element that is not an object
			' does the same.
			For Each objDataRow In objJsonData.Children
				objNewRow = New JObject()
				strCompanyName = Nothing
				strLastName = Nothing
				strFirstName = Nothing

				For Each objPropertyy In objDataRow.Properties()

					' Only scalar properties are copied, so nested objects and arrays are left out
					' of customer rows.
					If TypeOf objPropertyy.Value Is JValue Then 'Should be be scalar value.

						If bolAddCompanyName Then
							Select Case True
								'Prefer company to any combination of first/last name.
								Case String.Compare(objPropertyy.Name, "CompanyName", True) = 0
									strCompanyName = objPropertyy.Value.ToString()
								'Last resort to first/last name
								Case String.Compare(objPropertyy.Name, "FirstName", True) = 0
									strFirstName = objPropertyy.Value.ToString()
								'Last resort to first/last name
								Case String.Compare(objPropertyy.Name, "LastName", True) = 0
									strLastName = objPropertyy.Value.ToString()
							End Select
						End If

						objNewRow.Add(objPropertyy.Name, objPropertyy.Value)
					End If
				Next

				' The name fallback runs only when no CompanyName property was seen. For LastName
				' "Smith" and FirstName "Ann" it gives "Smith, Ann", and a lone name is used by
				' itself. With neither name, the CompanyName column is still added with a null
				' value.
				If bolAddCompanyName Then
					If strCompanyName Is Nothing Then
						If strLastName IsNot Nothing AndAlso strLastName.Length > 0 Then
							strCompanyName = strLastName
						End If
						If strFirstName IsNot Nothing AndAlso strFirstName.Length > 0 Then
							If strCompanyName IsNot Nothing Then
								strCompanyName = strCompanyName + ", " + strFirstName
							Else
								strCompanyName = strFirstName
							End If
						End If
						objNewRow.Add("CompanyName", strCompanyName)
					End If
				End If

				objNewData.Add(objNewRow)

			Next

			Return JsonConvert.DeserializeObject(objNewData.ToString(), GetType(DataTable))

		Catch ex As Exception
			Return Nothing

		End Try
	End Function

	Public Shared Function CreateDataTable_Any(ByVal strJSON As String, ByVal bolAddCompanyName As Boolean) As DataTable
		Dim objJsonData As JToken
		Dim objNewData As New JArray()
		Dim objDataRow As JObject
		Dim objDataRow1 As JObject
		Dim objNewRow As JObject
		Dim objPropertyy As JProperty
		Dim objPropertyy1 As JProperty
		Dim intInstanceNbr As Integer

		Try
			' Load JObject from string 
			objJsonData = JObject.Parse(strJSON).Descendants().Where(Function(d) TypeOf (d) Is JArray).First

			For Each objDataRow In objJsonData.Children
				objNewRow = New JObject()

				For Each objPropertyy In objDataRow.Properties()

					' Scalars keep their name, and a nested object's scalars become Parent_Child
					' columns. Each array element's scalars become Parent_N_Child with N counting
					' from 0, so "Phones":[{"Num":1},{"Num":2}] gives Phones_0_Num and
					' Phones_1_Num.
					If TypeOf objPropertyy.Value Is JValue Then 'Should be be scalar value.
						objNewRow.Add(objPropertyy.Name, objPropertyy.Value)

					ElseIf TypeOf objPropertyy.Value Is JObject Then 'Should contain one JProperty
						For Each objPropertyy1 In DirectCast(objPropertyy.Value, JObject).Properties
							If TypeOf objPropertyy1.Value Is JValue Then 'Should be be scalar value.
								objNewRow.Add(objPropertyy.Name + "_" + objPropertyy1.Name, objPropertyy1.Value)
							End If
						Next
						Continue For

					ElseIf TypeOf objPropertyy.Value Is JArray Then 'Any Number of rows
						intInstanceNbr = 0
						For Each objDataRow1 In DirectCast(objPropertyy.Value, JArray).Children
							For Each objPropertyy1 In objDataRow1.Properties()
								If TypeOf objPropertyy1.Value Is JValue Then 'Should be be scalar value.
									' If a flattened name collides with one already in the row,
									' Add throws and the whole table comes back as Nothing.
									objNewRow.Add(objPropertyy.Name + "_" & intInstanceNbr.ToString("0") + "_" + objPropertyy1.Name, objPropertyy1.Value)
								End If
							Next
							intInstanceNbr += 1
						Next

					End If
				Next

				objNewData.Add(objNewRow)
			Next

			Return JsonConvert.DeserializeObject(objNewData.ToString(), GetType(DataTable))

		Catch ex As Exception
			Return Nothing

		End Try
	End Function
End Class
