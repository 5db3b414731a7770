' Holds the parts of a type string as text: a series, two output values, one option slot per entry
' of mMemo.gstrTypeOpt, and a version. Whenever an output or option setter actually changes a
' value, it raises a boolean event that tells listeners whether the new value equals its reference
' entry in mMemo's tables. The output-1 and option setters then call AnalizeDI to recompute a
' cached DI flag, which raises its own event only when the flag flips. ValType joins the parts
' back together in a fixed order. EditIfVisebled stacks edit controls vertically, giving space
' only to the visible ones.
Imports System.ComponentModel

Namespace AppExe
Public Class cTypeParam

	Private mstrValSeries As String = ""
	Private mstrValOut1 As String = "0"
	Private mstrValOut2 As String = "0"
	''' <summary>
	''' Sized from mMemo.gstrTypeOpt, so slot i is always compared with gstrTypeOpt(i).
	''' </summary>
	Private mstrValOpt(mMemo.gstrTypeOpt.Length - 1) As String
	Private mstrValVer As String = ""
	''' <summary>
	''' Cached result of AnalizeDI, starting True. Events fire only when a recomputation differs
	''' from this cache, so the first recomputation that yields False raises
	''' OnValChanged_OptDI(False).
	''' </summary>
	Private mblnDI As Boolean = True

	Public Event OnValChanged_Out1_SSR(ByVal blnVal As Boolean)
	Public Event OnValChanged_Out2_Cur(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptA(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptB(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptC(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptD(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptM(ByVal blnVal As Boolean)
	Public Event OnValChanged_OptDI(ByVal blnVal As Boolean)
	Public Event OnReadTypeComplete()

	Public Sub New()
		Dim intIdx As Integer
		For intIdx = 0 To mstrValOpt.Length - 1
			' Every option slot starts as "0", like the two output fields.
			mstrValOpt(intIdx) = "0"
		Next
	End Sub

	Public ReadOnly Property IsOut1SSR As Boolean
		Get
			' True only when output 1 equals entry 1 of gstrTypeOut1; any other value gives False.
			If mstrValOut1 = mMemo.gstrTypeOut1(1) Then Return True Else Return False
		End Get
	End Property

	Public ReadOnly Property IsOut2CUR As Boolean
		Get
			If mstrValOut2 = mMemo.gstrTypeOut2(1) Then Return True Else Return False
		End Get
	End Property

	Public ReadOnly Property IsOptA As Boolean
		Get
			If mstrValOpt(0) = mMemo.gstrTypeOpt(0) Then Return True Else Return False
		End Get
	End Property
	Public ReadOnly Property IsOptB As Boolean
		Get
			If mstrValOpt(1) = mMemo.gstrTypeOpt(1) Then Return True Else Return False
		End Get
	End Property
	Public ReadOnly Property IsOptC As Boolean
		Get
			If mstrValOpt(2) = mMemo.gstrTypeOpt(2) Then Return True Else Return False
		End Get
	End Property
	Public ReadOnly Property IsOptD As Boolean
		Get
			If mstrValOpt(3) = mMemo.gstrTypeOpt(3) Then Return True Else Return False
		End Get
	End Property

	Public Property ValSeries() As String
		Get
			Return mstrValSeries
		End Get
		Set(ByVal value As String)
			' Unlike the other setters, this one raises no event and does not touch DI.
			If Not mstrValSeries = value Then

				mstrValSeries = value	'未チェック

			End If
		End Set
	End Property

	Public Property ValOut1() As String
		Get
			Return mstrValOut1
		End Get
		Set(ByVal value As String)
			' Assigning an equal string does nothing, so neither the SSR event nor a DI
			' recomputation happens.
			If Not mstrValOut1 = value Then

				mstrValOut1 = value
				If value = mMemo.gstrTypeOut1(1) Then RaiseEvent OnValChanged_Out1_SSR(True) Else RaiseEvent OnValChanged_Out1_SSR(False)
				' AnalizeDI reads output 1, so DI is recomputed after every change here.
				AnalizeDI()

			End If
		End Set
	End Property

	Public Property ValOut2() As String
		Get
			Return mstrValOut2
		End Get
		Set(ByVal value As String)
			If Not mstrValOut2 = value Then

				mstrValOut2 = value
				' No DI recomputation is needed here, because AnalizeDI never reads output 2.
				If value = mMemo.gstrTypeOut2(1) Then RaiseEvent OnValChanged_Out2_Cur(True) Else RaiseEvent OnValChanged_Out2_Cur(False)

			End If
		End Set
	End Property

	''' <summary>
	''' Default indexer; intIdx must lie within the bounds of gstrTypeOpt, or the array access
	''' throws.
	''' </summary>
	Default Public Property ValOpt(ByVal intIdx As Integer) As String
		Get
			Return mstrValOpt(intIdx)
		End Get
		Set(ByVal value As String)
			If Not mstrValOpt(intIdx) = value Then

				mstrValOpt(intIdx) = value
				' Indices 0 to 3 and 5 have their own events. Index 4 is stored without a
				' per-option event but still triggers the DI recomputation below.
				Select Case intIdx
					Case 0
						If value = mMemo.gstrTypeOpt(0) Then RaiseEvent OnValChanged_OptA(True) Else RaiseEvent OnValChanged_OptA(False)
					Case 1
						If value = mMemo.gstrTypeOpt(1) Then RaiseEvent OnValChanged_OptB(True) Else RaiseEvent OnValChanged_OptB(False)
					Case 2
						If value = mMemo.gstrTypeOpt(2) Then RaiseEvent OnValChanged_OptC(True) Else RaiseEvent OnValChanged_OptC(False)
					Case 3
						If value = mMemo.gstrTypeOpt(3) Then RaiseEvent OnValChanged_OptD(True) Else RaiseEvent OnValChanged_OptD(False)
					Case 5
						If value = mMemo.gstrTypeOpt(5) Then RaiseEvent OnValChanged_OptM(True) Else RaiseEvent OnValChanged_OptM(False)
				End Select
				AnalizeDI()

			End If
		End Set
	End Property

	''' <summary>
	''' Order is series, output 1, output 2, then options by index. For example, series "X", out1
	''' "1", out2 "0" and six option slots of "0" give "X10000000".
	''' </summary>
	Public ReadOnly Property ValType
		Get
			Dim strType As String
			Dim intIdx As Integer
			strType = mstrValSeries & mstrValOut1 & mstrValOut2
			For intIdx = 0 To mstrValOpt.Length - 1
				strType = strType & mstrValOpt(intIdx)
			Next
			Return strType
		End Get
	End Property

	Public Property ValVer() As String
		Get
			Return mstrValVer
		End Get
		Set(ByVal value As String)
			mstrValVer = value
		End Set
	End Property

	''' <summary>
	''' DI is on when option 0 matches. Otherwise it is on when option 2 matches and output 1 is not
	''' entry 0 of gstrTypeOut1. In every other case it is off.
	''' </summary>
	Private Sub AnalizeDI()
		If mstrValOpt(0) = mMemo.gstrTypeOpt(0) Then
			If Not mblnDI Then
				mblnDI = True
				RaiseEvent OnValChanged_OptDI(True)
			End If
		ElseIf mstrValOpt(2) = mMemo.gstrTypeOpt(2) And Not mstrValOut1 = mMemo.gstrTypeOut1(0) Then
			If Not mblnDI Then
				mblnDI = True
				RaiseEvent OnValChanged_OptDI(True)
			End If
		ElseIf mblnDI Then
			mblnDI = False
			RaiseEvent OnValChanged_OptDI(False)
		End If
	End Sub

	''' <summary>
	''' Performs no analysis itself; callers invoke it once all values have been populated.
	''' </summary>
	Public Sub AnalizeTypeComplete()
		RaiseEvent OnReadTypeComplete()
	End Sub

	''' <summary>
	''' Needs a non-empty array, because element 0 supplies the X coordinate for every control and
	''' stacking starts at Y = 0.
	''' </summary>
	Sub EditIfVisebled(ByVal udtObject() As EditIfControl.uEditIfControl)
		Dim intIdx As Integer
		Dim intSpace As Integer
		Dim intLabelHeight As Integer
		Dim pntLocation As Point

		intSpace = 16

		pntLocation = udtObject(0).Location
		pntLocation.Y = 0
		udtObject(0).Location = pntLocation

		For intIdx = 0 To udtObject.Length - 1
			If udtObject(intIdx).ControlVisible Then
				udtObject(intIdx).Visible = True
				udtObject(intIdx).Location = pntLocation
				'高さ設定
				udtObject(intIdx).Height = 24
				' Type-1 controls grow by 31 for each combo entry beyond the first. With
				' ComboCount 3 the height is 24 + 62 = 86, so the next visible control starts 86 +
				' 16 = 102 lower. Hidden controls take no space.
				If udtObject(intIdx).ItemType = 1 Then
					udtObject(intIdx).Height += 31 * (udtObject(intIdx).ComboCount - 1)
				End If
				intLabelHeight = udtObject(intIdx).Height
				pntLocation.Y += intSpace + intLabelHeight
			Else
				udtObject(intIdx).Visible = False
			End If
		Next

	End Sub
End Class
End Namespace
