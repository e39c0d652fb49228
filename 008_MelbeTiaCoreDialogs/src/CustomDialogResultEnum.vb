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
End Enum

#End Region
