' Reads and writes the LIST, FLOAT and INTEGER kinds of an ATTRIBUTE block, each class extending
' PadsAttributeEntry with its own type data. Each Read is entered on the line after the block's
' opening brace. It dispatches every line on its leading keyword and stops with MyLine on the
' closing brace, so the caller must move past it. The INHERITANCE names and the ECO_REGISTRATION,
' READONLY, SYSTEM and HIDDEN flags go into base-class members, and Write emits them again in a
' fixed order after the type data. Option Compare Text makes the = tests against Y, N and ""
' case-insensitive, while the StartsWith keyword tests stay case-sensitive.
Option Compare Text
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports PrilaRo
Imports XCAMDLL


''' <summary>
''' Holds an attribute whose permitted values are an explicit list of strings, plus the Y/N flag
''' carried on the TYPE LIST line.
''' </summary>
Public Class PadsAttributeEntryList
	Inherits PadsAttributeEntry

#Region "Data"

	Private paei_CaseSensitive As Boolean
	''' <summary>
	''' Stays Nothing until Add_Value or the Values setter supplies a list; Num_Values and Write
	''' both treat Nothing as empty.
	''' </summary>
	Private paei_Values As List(Of String)

#End Region

#Region "List"

#Region "Case Sensitive"

	Public Property CaseSensitive() As Boolean
		Get
			CaseSensitive = paei_CaseSensitive
		End Get
		Set(ByVal Value As Boolean)
			paei_CaseSensitive = Value
		End Set
	End Property

#End Region

#Region "Values"

	Public Property Values() As List(Of String)
		Get
			Values = paei_Values
		End Get
		Set(ByVal Value As List(Of String))
			paei_Values = Value
		End Set
	End Property

	''' <summary>
	''' Counts without creating the list, so 0 comes back both for Nothing and for an empty list.
	''' </summary>
	Public Function Num_Values() As Integer
		Dim Num As Integer = 0
		If Values IsNot Nothing Then
			Num = Values.Count
		End If
		Num_Values = Num
	End Function

	''' <summary>
	''' Creates the list on first use, so values read from the file are appended in file order and
	''' duplicates are kept.
	''' </summary>
	Public Sub Add_Value(ByVal Value As String)
		If Values Is Nothing Then
			Values = New List(Of String)
		End If
		Values.Add(Value)
	End Sub

#End Region

	''' <summary>
	''' Returns True whenever it finishes. An unknown keyword, a flag other than Y or N, or a value
	''' block without its opening brace is reported by throwing instead. On return MyLine holds the
	''' entry's closing brace.
	''' </summary>
	Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

		Dim Str As String = ""

		'Coming in on line after opening "{"
		Do Until MyLine.StartsWith("}")
			' For a line such as TYPE LIST Y, the three parses consume the two keywords and leave
			' the third token, the flag, in Str.
			If MyLine.StartsWith("TYPE LIST") Then
				'Must be list.
				'Case Sensitive
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				'Case 
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				'Case Sensitive value
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				If Str = "Y" Then
					CaseSensitive = True
				ElseIf Str = "N" Then
					CaseSensitive = False
				Else
					Throw New Global.System.Exception
				End If
				' The values must begin on the next line with their own opening brace. Each later
				' line up to the matching closing brace becomes one value after Eat_White_Space,
				' so an empty block leaves Values as Nothing.
				MyLine = Parser.ReadLine
				If MyLine.StartsWith("{") Then
					MyLine = Parser.ReadLine
					Do Until MyLine.StartsWith("}")
						Parser.Eat_White_Space(MyLine)
						Add_Value(MyLine)
						MyLine = Parser.ReadLine
					Loop
				Else
					Throw New Global.System.Exception
				End If

			ElseIf MyLine.StartsWith("INHERITANCE") Then
				'Inheritance
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				' The first parse drops the INHERITANCE keyword. The loop then takes one name per
				' pass and relies on each parse shortening MyLine, ending once the line is empty;
				' for INHERITANCE A B it adds A, then B.
				Dim INHInherit As Boolean = False
				Do Until INHInherit = True
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					Add_Inheritance(Str)
					If MyLine = "" Then
						INHInherit = True
					Else
						Parser.Eat_White_Space(MyLine)
					End If
				Loop
			ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
				'ECO Registration
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
			ElseIf MyLine.StartsWith("READONLY") Then
				'ATTRIBUTE_READONLY
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
			ElseIf MyLine.StartsWith("SYSTEM") Then
				'SYSTEM
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Me.System)
			ElseIf MyLine.StartsWith("HIDDEN") Then
				'Hidden
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
			Else
				' Any other line inside the block is rejected, a blank line included, since it
				' starts with none of the keywords.
				Throw New Global.System.Exception
			End If
			' Each branch leaves MyLine on its last consumed line, so this single read moves to
			' the next entry line. After TYPE LIST, that is the line following the values' closing
			' brace.
			MyLine = Parser.ReadLine
		Loop

		Read = True

	End Function

	''' <summary>
	''' Emits the block in the shape Read accepts: the header, the TYPE LIST flag, the
	''' brace-delimited values one per line, then INHERITANCE and the four flags. A flag is written
	''' Y only when it is Yes, so No and None both come out as N.
	''' </summary>
	Public Overrides Sub Write(ByRef StreamWrite As Global.System.IO.StreamWriter)

		StreamWrite.Write("ATTRIBUTE ")
		StreamWrite.WriteLine(Name)
		StreamWrite.WriteLine("{")

		'Type
		StreamWrite.Write("TYPE LIST ")
		If CaseSensitive = True Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		'Values
		StreamWrite.WriteLine("{")

		Dim ValueStr As String
		Dim Str As String
		' A list that is Nothing still produces an empty pair of braces, which Read turns back
		' into no values.
		If Values IsNot Nothing Then
			For Each ValueStr In Values
				StreamWrite.WriteLine(ValueStr)
			Next
		End If
		StreamWrite.WriteLine("}")

		'Inherits
		If Inheritances IsNot Nothing Then
			' Names go space-separated on one line, the form the INHERITANCE loop in Read splits
			' apart again. A list that exists but is empty still yields a bare INHERITANCE line.
			StreamWrite.Write("INHERITANCE")
			For Each Str In Inheritances
				StreamWrite.Write(" ")
				StreamWrite.Write(Str)
			Next
			StreamWrite.WriteLine()
		End If

		StreamWrite.Write("ECO_REGISTRATION ")
		If ECORegistration = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("READONLY ")
		If AttributeReadOnly = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("SYSTEM ")
		If Me.System = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("HIDDEN ")
		If Hidden = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.WriteLine("}")

	End Sub

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
	End Sub

#End Region

End Class
''' <summary>
''' Holds a numeric attribute with optional MIN and MAX bounds, where -1000 marks a bound as absent.
''' </summary>
Public Class PadsAttributeEntryFloat
	Inherits PadsAttributeEntry

#Region "Data"

	''' <summary>
	''' Both bounds start at -1000 from the constructor, and Read overwrites only those whose line
	''' appears.
	''' </summary>
	Private paef_Minimum As Double
	Private paef_Maximum As Double

#End Region

#Region "Float"

#Region "Min"

	Public Property Minimum() As Double
		Get
			Minimum = paef_Minimum
		End Get
		Set(ByVal Value As Double)
			paef_Minimum = Value
		End Set
	End Property

#End Region

#Region "Max"

	Public Property Maximum() As Double
		Get
			Maximum = paef_Maximum
		End Get
		Set(ByVal Value As Double)
			paef_Maximum = Value
		End Set
	End Property

#End Region

	Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

		Dim Str As String = ""

		'Coming in on line after opening "{"
		Do Until MyLine.StartsWith("}")
			' The TYPE FLOAT line carries nothing to store, because the class itself records the
			' type.
			If MyLine.StartsWith("TYPE FLOAT") Then
				'Do Nothing!
			ElseIf MyLine.StartsWith("MIN") Then
				' The keyword is parsed off first so that Parse_Double reads the number after it;
				' for MIN 0.5, Minimum becomes 0.5.
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Parser.Parse_Double(MyLine, Minimum, OptionalType.NotOptionalProp)
			ElseIf MyLine.StartsWith("MAX") Then
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Parser.Parse_Double(MyLine, Maximum, OptionalType.NotOptionalProp)
			ElseIf MyLine.StartsWith("INHERITANCE") Then
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Dim INHInherit As Boolean = False
				Do Until INHInherit = True
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					Add_Inheritance(Str)
					If MyLine = "" Then
						INHInherit = True
					Else
						Parser.Eat_White_Space(MyLine)
					End If
				Loop
			ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
				'ECO Registration
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
			ElseIf MyLine.StartsWith("READONLY") Then
				'ATTRIBUTE_READONLY
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
			ElseIf MyLine.StartsWith("SYSTEM") Then
				'SYSTEM
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Me.System)
			ElseIf MyLine.StartsWith("HIDDEN") Then
				'Hidden
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
			Else
				Throw New Global.System.Exception
			End If
			MyLine = Parser.ReadLine
		Loop

		Read = True

	End Function

	''' <summary>
	''' Bounds still at -1000 are left out. After reading only MIN 0.5, for example, the output has
	''' a MIN 0.5 line and no MAX line. The flags follow the same rule as the list entry: Y only for
	''' Yes.
	''' </summary>
	Public Overrides Sub Write(ByRef StreamWrite As Global.System.IO.StreamWriter)

		StreamWrite.Write("ATTRIBUTE ")
		StreamWrite.WriteLine(Name)
		StreamWrite.WriteLine("{")

		'Type
		StreamWrite.WriteLine("TYPE FLOAT")
		'Min
		If Minimum <> -1000 Then
			StreamWrite.Write("MIN ")
			' The number is formatted with the invariant culture, so 2.5 is always written as "2.5".
			StreamWrite.WriteLine(Minimum.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		End If
		'Max
		If Maximum <> -1000 Then
			StreamWrite.Write("MAX ")
			StreamWrite.WriteLine(Maximum.ToString(Global.System.Globalization.CultureInfo.InvariantCulture))
		End If
		'Inherits
		Dim Str As String
		If Inheritances IsNot Nothing Then
			StreamWrite.Write("INHERITANCE")
			For Each Str In Inheritances
				StreamWrite.Write(" ")
				StreamWrite.Write(Str)
			Next
			StreamWrite.WriteLine()
		End If

		StreamWrite.Write("ECO_REGISTRATION ")
		If ECORegistration = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("READONLY ")
		If AttributeReadOnly = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("SYSTEM ")
		If Me.System = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("HIDDEN ")
		If Hidden = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.WriteLine("}")

	End Sub

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		' Setting the absent marker here means an entry read without MIN or MAX writes neither
		' line back.
		Minimum = -1000
		Maximum = -1000
	End Sub

#End Region

End Class
''' <summary>
''' Same layout as the float entry, but with Integer bounds and the same -1000 absent marker.
''' </summary>
Public Class PadsAttributeEntryInteger
	Inherits PadsAttributeEntry

#Region "Data"

	Private paei_Minimum As Integer
	Private paei_Maximum As Integer

#End Region

#Region "Integer"

#Region "Min"

	Public Property Minimum() As Integer
		Get
			Minimum = paei_Minimum
		End Get
		Set(ByVal Value As Integer)
			paei_Minimum = Value
		End Set
	End Property

#End Region

#Region "Max"

	Public Property Maximum() As Integer
		Get
			Maximum = paei_Maximum
		End Get
		Set(ByVal Value As Integer)
			paei_Maximum = Value
		End Set
	End Property

#End Region

	''' <summary>
	''' Mirrors the float Read, except that Parse_Integer fills the bounds from the token after MIN
	''' or MAX.
	''' </summary>
	Public Overrides Function Read(ByRef MyLine As String, ByRef Parser As PCBParser) As Boolean

		Dim Str As String = ""

		'Coming in on line after opening "{"
		Do Until MyLine.StartsWith("}")
			If MyLine.StartsWith("TYPE INTEGER") Then
				'Do Nothing!
			ElseIf MyLine.StartsWith("MIN") Then
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Parser.Parse_Integer(MyLine, Minimum, OptionalType.NotOptionalProp)
			ElseIf MyLine.StartsWith("MAX") Then
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Parser.Parse_Integer(MyLine, Maximum, OptionalType.NotOptionalProp)
			ElseIf MyLine.StartsWith("INHERITANCE") Then
				Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
				Dim INHInherit As Boolean = False
				Do Until INHInherit = True
					Parser.Parse_String(MyLine, Str, StringType.NoQuotes, OptionalType.NotOptionalProp)
					Add_Inheritance(Str)
					If MyLine = "" Then
						INHInherit = True
					Else
						Parser.Eat_White_Space(MyLine)
					End If
				Loop
			ElseIf MyLine.StartsWith("ECO_REGISTRATION") Then
				'ECO Registration
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, ECORegistration)
			ElseIf MyLine.StartsWith("READONLY") Then
				'ATTRIBUTE_READONLY
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, AttributeReadOnly)
			ElseIf MyLine.StartsWith("SYSTEM") Then
				'SYSTEM
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Me.System)
			ElseIf MyLine.StartsWith("HIDDEN") Then
				'Hidden
				PadsCAMDocument.Read_OptionalBoolean(MyLine, Parser, Hidden)
			Else
				Throw New Global.System.Exception
			End If
			MyLine = Parser.ReadLine
		Loop

		Read = True

	End Function

	Public Overrides Sub Write(ByRef StreamWrite As Global.System.IO.StreamWriter)

		StreamWrite.Write("ATTRIBUTE ")
		StreamWrite.WriteLine(Name)
		StreamWrite.WriteLine("{")

		'Type
		StreamWrite.WriteLine("TYPE INTEGER")
		'Min
		If Minimum <> -1000 Then
			StreamWrite.Write("MIN ")
			StreamWrite.WriteLine(Minimum)
		End If
		'Max
		If Maximum <> -1000 Then
			StreamWrite.Write("MAX ")
			StreamWrite.WriteLine(Maximum)
		End If
		'Inherits
		Dim Str As String
		If Inheritances IsNot Nothing Then
			StreamWrite.Write("INHERITANCE")
			For Each Str In Inheritances
				StreamWrite.Write(" ")
				StreamWrite.Write(Str)
			Next
			StreamWrite.WriteLine()
		End If

		StreamWrite.Write("ECO_REGISTRATION ")
		If ECORegistration = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("READONLY ")
		If AttributeReadOnly = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("SYSTEM ")
		If Me.System = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.Write("HIDDEN ")
		If Hidden = PadsOptionalBoolean.Yes Then
			StreamWrite.WriteLine("Y")
		Else
			StreamWrite.WriteLine("N")
		End If

		StreamWrite.WriteLine("}")

	End Sub

	Public Sub New(ByVal Format As PrilaRo.PCBFormat, ByVal rUnits As PrilaRo.Units, ByVal sUnits As PrilaRo.Units, ByVal eUnits As PrilaRo.Units)
		MyBase.New(Format, rUnits, sUnits, eUnits)
		' Both bounds start unset, as in the float entry, so Write skips them until a value is
		' read or assigned.
		Minimum = -1000
		Maximum = -1000
	End Sub

#End Region

End Class
