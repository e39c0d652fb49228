' Stands for the sheet class VSTO's designer generates for the workbook's one worksheet: the
' customization puts no code on it, so it holds nothing.
Friend NotInheritable Class Sheet1
End Class
