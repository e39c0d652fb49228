''' <summary>
''' Holds shared values for the program: a writable EXECUTING_ASSEMBLY_PATH string that starts
''' empty, the file extensions for workbook and database files, and MAX_PATH set to 260.
''' ForceTLSEnum gives each TLS member a distinct set of bits (768, 3072 and 12288 do not overlap),
''' so its members can be combined with Or.
''' </summary>
Public Module _Constants
    Public EXECUTING_ASSEMBLY_PATH As String = ""

    Public Const FILE_EXTENSION_WORKBOOK_XLS As String = ".xls"
    Public Const FILE_EXTENSION_WORKBOOK_XLSX As String = ".xlsx"
    Public Const FILE_EXTENSION_WORKBOOK_XLSM As String = ".xlsm"
    Public Const FILE_EXTENSION_WORKBOOK_XLSB As String = ".xlsb"
    Public Const FILE_EXTENSION_WORKBOOK_XLA As String = ".xla"
    Public Const FILE_EXTENSION_WORKBOOK_XLAM As String = ".xlam"

    Public Const FILE_EXTENSION_ACCESS_DATABASE_MDB As String = ".mdb"
    Public Const FILE_EXTENSION_ACCESS_DATABASE_LDB As String = ".ldb"
    Public Const FILE_EXTENSION_ACCESS_DATABASE_ACCDB As String = ".accdb"
    Public Const FILE_EXTENSION_ACCESS_DATABASE_LACCDBDB As String = ".laccdb"

    Public Const MAX_PATH As Integer = 260

    Public Enum ForceTLSEnum
        TLS11 = 768
        TLS12 = 3072
        TLS13 = 12288
    End Enum
End Module
