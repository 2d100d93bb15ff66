' Reads and writes the top-level CAM_SECTION block, which holds a version line, a Y/N flag and
' several nested tables. Read consumes the opening brace itself and hands each nested block to a
' newly created object built with this section's format and unit settings. It then leaves MyLine
' past the closing brace. Write emits only the parts that are present, in a fixed order that need
' not match the order they were read in.
Option Compare Text
Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports PrilaRo
Imports XCAMDLL


Public Class PadsCAMSection
	Inherits PrilaRo.PCBAtom

#Region "Data"

	''' <summary>
	''' Read sets only V2005_0, and only that value makes Write emit a CAM_VERSION line.
	''' </summary>
	Private pcs_CAMFormat As PadsCAMFormat

#End Region

#Region "POC_CAM_VERSION"

	Public Property CAMFormat() As PadsCAMFormat
		Get
			CAMFormat = pcs_CAMFormat
		End Get
		Set(ByVal Value As PadsCAMFormat)
			pcs_CAMFormat = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_DOC_LIST"

	Private pcs_Documents As PadsCAMDocumentSection

	Public Property Documents() As PadsCAMDocumentSection
		Get
			Documents = pcs_Documents
		End Get
		Set(ByVal Value As PadsCAMDocumentSection)
			pcs_Documents = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_DRILL_SPEED_FEED_TABLE"

	Private pcs_DrillSpeedFeedTable As PadsCAMDrillSpeedFeedTable

	Public Property DrillSpeedFeedTable() As PadsCAMDrillSpeedFeedTable
		Get
			DrillSpeedFeedTable = pcs_DrillSpeedFeedTable
		End Get
		Set(ByVal Value As PadsCAMDrillSpeedFeedTable)
			pcs_DrillSpeedFeedTable = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_AUGMENT_ON_THE_FLY"

	''' <summary>
	''' Write skips the CAM_AUGMENT_ON_THE_FLY line while this holds None.
	''' </summary>
	Private pcs_AugmentOnTheFly As PadsOptionalBoolean

	Public Property AugmentOnTheFly() As PadsOptionalBoolean
		Get
			AugmentOnTheFly = pcs_AugmentOnTheFly
		End Get
		Set(ByVal Value As PadsOptionalBoolean)
			pcs_AugmentOnTheFly = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_APERTURE_TABLE"

	Private pcs_ApertureTable As PadsCAMApertureTable

	Public Property ApertureTable() As PadsCAMApertureTable
		Get
			ApertureTable = pcs_ApertureTable
		End Get
		Set(ByVal Value As PadsCAMApertureTable)
			pcs_ApertureTable = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_DRILL_SYMBOL_TABLE"

	Private pcs_DrillSymbolTable As PadsCAMDrillSymbolTable

	Public Property DrillSymbolTable() As PadsCAMDrillSymbolTable
		Get
			DrillSymbolTable = pcs_DrillSymbolTable
		End Get
		Set(ByVal Value As PadsCAMDrillSymbolTable)
			pcs_DrillSymbolTable = Value
		End Set
	End Property

#End Region

#Region "POC_CAM_DRILL_SYMBOL_TABLE_EXTENDED"

	Private pcs_DrillSymbolTableExtended As PadsCAMDrillSymbolTable

	Public Property DrillSymbolTableExtended() As PadsCAMDrillSymbolTable
		Get
			DrillSymbolTableExtended = pcs_DrillSymbolTableExtended
		End Get
		Set(ByVal Value As PadsCAMDrillSymbolTable)
			pcs_DrillSymbolTableExtended = Value
		End Set
	End Property

#End Region

	''' <summary>
	''' MyLine is overwritten at once, so the caller's current line counts as already consumed. The
	''' next line must start with the opening brace or the method throws. It returns True or throws.
	''' </summary>
	Public Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

		Dim Str As String = ""

		MyLine = Parser.ReadLine
		If MyLine.StartsWith("{") Then
			'Keep reading next line.
			MyLine = Parser.ReadLine
			' The loop has no trailing read. The version and flag branches advance MyLine
			' themselves, and each nested Read must return with MyLine on the next unread line, or
			' the same line would be dispatched again.
			Do Until MyLine.StartsWith("}")
				If MyLine.StartsWith("CAM_VERSION") Then
					'Format Version
					'Version
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					' Any other version text is accepted but leaves CAMFormat unchanged, so Write
					' then omits CAM_VERSION unless it already held V2005_0.
					Select Case Str
						Case "V2005.0"
							CAMFormat = PadsCAMFormat.V2005_0
					End Select
					MyLine = Parser.ReadLine
				ElseIf MyLine.StartsWith("CAM_DOC_LIST") Then
					'Doc List
					Documents = New PadsCAMDocumentSection(Format, ReadUnits, StoreUnits, ExtractUnits)
					' Each table object is created fresh, so a repeated keyword replaces the
					' object read earlier.
					Documents.Read(MyLine, Parser)
				ElseIf MyLine.StartsWith("CAM_DRILL_SPEED_FEED_TABLE") Then
					'Drill Speed Feed Table
					DrillSpeedFeedTable = New PadsCAMDrillSpeedFeedTable(Format, ReadUnits, StoreUnits, ExtractUnits)
					DrillSpeedFeedTable.Read(MyLine, Parser)
				ElseIf MyLine.StartsWith("CAM_AUGMENT_ON_THE_FLY") Then
					'CAM_AUGMENT_ON_THE_FLY
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					' Under Option Compare Text, y and n match as well; any other value throws.
					If Str = "Y" Then
						AugmentOnTheFly = PadsOptionalBoolean.Yes
					ElseIf Str = "N" Then
						AugmentOnTheFly = PadsOptionalBoolean.No
					Else
						Throw New System.Exception
					End If
					MyLine = Parser.ReadLine
				ElseIf MyLine.StartsWith("CAM_APERTURE_TABLE") Then
					'CAM_APERTURE_TABLE
					ApertureTable = New PadsCAMApertureTable(Format, ReadUnits, StoreUnits, ExtractUnits)
					ApertureTable.Read(MyLine, Parser)
				ElseIf MyLine.StartsWith("CAM_DRILL_SYMBOL_TABLE_EXTENDED") Then
					'CAM_DRILL_SYMBOL_TABLE_EXTENDED
					DrillSymbolTableExtended = New PadsCAMDrillSymbolTable(Format, ReadUnits, StoreUnits, ExtractUnits)
					DrillSymbolTableExtended.Read(MyLine, Parser)
				ElseIf MyLine.StartsWith("CAM_DRILL_SYMBOL_TABLE") Then
					'CAM_DRILL_SYMBOL_TABLE
					DrillSymbolTable = New PadsCAMDrillSymbolTable(Format, ReadUnits, StoreUnits, ExtractUnits)
					' Reached only for lines not already matched as
					' CAM_DRILL_SYMBOL_TABLE_EXTENDED, which begins with this keyword. The branch
					' order above must therefore be kept.
					DrillSymbolTable.Read(MyLine, Parser)
				Else
					Throw New System.Exception
				End If

			Loop
		Else
			Throw New System.Exception
		End If

		' Steps past the closing brace, unlike the attribute-entry reads, so the caller resumes on
		' the line after this section.
		MyLine = Parser.ReadLine
		Read = True

	End Function

	''' <summary>
	''' The header is fixed text. Read never stores the header line, so nothing from it is carried
	''' through.
	''' </summary>
	Public Sub Write(ByRef StreamWrite As System.IO.StreamWriter)

		StreamWrite.WriteLine("CAM_SECTION PARENT")
		StreamWrite.WriteLine("{")

		If CAMFormat = PadsCAMFormat.V2005_0 Then
			StreamWrite.Write("CAM_VERSION ")
			StreamWrite.WriteLine("V2005.0")
		End If

		If Documents IsNot Nothing Then
			Documents.Write(StreamWrite)
		End If

		If DrillSpeedFeedTable IsNot Nothing Then
			DrillSpeedFeedTable.Write(StreamWrite)
		End If

		If AugmentOnTheFly <> PadsOptionalBoolean.None Then
			StreamWrite.Write("CAM_AUGMENT_ON_THE_FLY ")
			If AugmentOnTheFly = PadsOptionalBoolean.Yes Then
				StreamWrite.WriteLine("Y")
			Else
				StreamWrite.WriteLine("N")
			End If
		End If

		If ApertureTable IsNot Nothing Then
			ApertureTable.Write(StreamWrite)
		End If

		If DrillSymbolTable IsNot Nothing Then
			DrillSymbolTable.Write(StreamWrite)
		End If

		If DrillSymbolTableExtended IsNot Nothing Then
			DrillSymbolTableExtended.Write(StreamWrite)
		End If

		StreamWrite.WriteLine("}")
	End Sub

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub

End Class
