''' <summary>
''' Lists the three response formats a request may accept: XML, JSON or PDF.
''' </summary>
Public Enum XeroAccceptContentTypeEnum
    AcceptXml
    AcceptJson
    AcceptPDF
End Enum
