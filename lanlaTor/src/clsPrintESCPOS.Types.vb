' Declares private enums for report kind, line ending, font style, size and alignment, plus a
' holder class for a GST code's percentage, amounts and sign.
Imports DevExpress.XtraEditors
Imports System.Management

Partial Public Class clsPrintESCPOS
	Private Enum enumReportType
		POS
		Image
	End Enum
	''' <summary>
	''' Values are set explicitly, so anything storing or comparing them as numbers relies on 0, 1,
	''' 99, 100 and 1000 staying fixed.
	''' </summary>
	Private Enum enumNextLine
		No = 0
		Yes = 1
		Line = 99
		EndCut = 100
		OpenDrawer = 1000
	End Enum
	Private Enum enumFontType
		Normal
		Bold
		Strikeout
	End Enum
	Private Enum enumFontSize
		Normal
		Large
		ExtraLarge
	End Enum
	Private Enum enumMarginType
		Left
		Center
		Right
	End Enum

	Private Class clsGSTCode
		Public szCode As String
		Public decPercent As Decimal
		Public decGSTAmt As Decimal
		Public decLineAmt As Decimal
		Public szSign As String
	End Class

End Class
