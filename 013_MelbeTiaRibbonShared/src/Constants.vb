''' <summary>
''' Global constants.
''' </summary>
Public Module Constants
  Public Const RIBBON_FILE_NAME = "MelbeTia.Ribbon.xlam"
  Public Const RIBBON_VSTO_FILE_NAME = "MelbeTia.Ribbon.vsto"
  Public Const RIBBON_DLL_FILE_NAME = "MelbeTia.Ribbon.dll"
  Public Const RIBBON_MANIFEST_FILE_NAME = "MelbeTia.Ribbon.dll.manifest"
  ''' <summary>
  ''' RibbonIniFile appends this name directly to its folder path, so that folder must already end
  ''' with a separator.
  ''' </summary>
  Public Const RIBBON_INI_FILE_NAME = "MelbeTia.Ribbon.ini"

End Module
