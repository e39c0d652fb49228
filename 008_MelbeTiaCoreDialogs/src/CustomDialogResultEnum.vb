#Region "ICustom"
''' <summary>
''' Custom buttons one to five, plus the F1 and F12 keys.
''' </summary>
Public Enum CustomDialogResultEnum
  CustomButton1
  CustomButton2
  CustomButton3
  CustomButton4
  CustomButton5
  F1
  F12
  ' Other names callers give the same results; F1 is the help key.
  Button1 = CustomButton1
  Button2 = CustomButton2
  Button3 = CustomButton3
  Button4 = CustomButton4
  Button5 = CustomButton5
  Help = F1
  dlgResult1 = CustomButton1
  dlgResult2 = CustomButton2
  dlgResult3 = CustomButton3
  dlgResult4 = CustomButton4
  dlgResult5 = CustomButton5
  dlgResult6 = F1
  DialogButton1 = CustomButton1
End Enum

#End Region
