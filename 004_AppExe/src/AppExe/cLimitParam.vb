' Holds one instrument's setting values, clamps them against per-input ranges, and reports the
' input limits for each editable setting. Each property stores a private value and, except
' ValFileDP, raises its matching Changed event when the value changes. ValPAT raises its event on
' every set. When IsInpType returns nonzero for the current input index, the limit, parameter and
' full-scale values are stored multiplied by 10^DP and read back divided by 10^DP. Setting ValINP
' rescales and clamps the stored limits using the two range tables. GetLimitParam picks a
' per-group helper that builds a LIMIT_PARAM (max, min, increment, decimal places) from the stored
' limits and the decimal-point count.
Option Explicit On
Imports System.Math
Imports SystemDef.SystemDefWrap

Namespace AppExe
    Public Class cLimitParam

        ''' <summary>
        ''' Lower bound for the stored lower and upper limits, indexed by the input index ValINP. It
        ''' has 21 entries, so ValINP values are expected to lie in 0 to 20. The last six entries
        ''' bound the stored counts of the inputs that IsInpType reports as 1.
        ''' </summary>
        Private mintSllTable() As Integer = {-200, -200, -200, -200, -50, -50, 0, -200, -200, -200, 0, 0, 0, -200, -200, -19999, -19999, -19999, -19999, -19999, -19999}    ''摂氏)SensorTypeとの対応順
        ''' <summary>
        ''' Upper bound for the stored lower and upper limits, indexed the same way as mintSllTable.
        ''' ValINP clamps both stored limits into the range between the matching entries of the two
        ''' tables.
        ''' </summary>
        Private mintSlhTable() As Integer = {1372, 1200, 400, 1000, 1768, 1768, 1800, 1300, 400, 900, 2300, 1880, 1390, 850, 510, 29999, 29999, 29999, 29999, 29999, 29999}        ''摂氏)SensorTypeとの対応順

        ''' <summary>
        ''' Decimal-point count set through ValFileDP. It is kept apart from mintValDP and plays no
        ''' part in scaling or limits here.
        ''' </summary>
        Private mintValFileDP As Integer = 0
        Private mintValPAT As Integer = 1
        Private mintValRE As Integer = 0                ''外部記憶装置書き込み可/不可 "1":可、"0":不可
        Private mintValCNT As Integer = 1
        Private mintValCMD As Integer = 0
        ''' <summary>
        ''' When IsInpType() is nonzero, this holds the value multiplied by 10^mintValDP, not the
        ''' shown value. With DP 1, a shown -5.0 is stored as -50. ValSLL converts in both
        ''' directions.
        ''' </summary>
        Private mdecValSLL As Decimal = System.Decimal.Zero  ''下限値
        ''' <summary>
        ''' Stored on the same scale rule as mdecValSLL. ValINP is the only code that rescales and
        ''' clamps both stored limits together.
        ''' </summary>
        Private mdecValSLH As Decimal = New Decimal(1200)    ''上限値
        Private mdecValPM1 As Decimal = System.Decimal.Zero  ''パラメータ１
        Private mdecValPM2 As Decimal = New Decimal(10)      ''パラメータ２
        Private mintValMLF As Integer = 0     ''マルチレンジのON/OFF"1":ON、"0":OFF
        Private mdecValMH1 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML1 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH2 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML2 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH3 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML3 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH4 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML4 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH5 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML5 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH6 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML6 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH7 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML7 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValMH8 As Decimal = New Decimal(100)   ''マルチレンジ上限値
        Private mdecValML8 As Decimal = New Decimal(0)     ''マルチレンジ下限値
        Private mdecValAMX As Decimal = New Decimal(400)   ''電流遮断レベル
        Private mintValINP As Integer = 0     ''入力値
        Private mintValDP As Integer = 0      ''小数点
        ''' <summary>
        ''' Full-scale limits are stored multiplied by 10^mintValDP for every input type. With DP 2,
        ''' the default 10000 reads back through ValFSH as 100.
        ''' </summary>
        Private mdecValFSH As Decimal = New Decimal(10000)  ''フルスケール上限値
        Private mdecValFSL As Decimal = New Decimal(-10000) ''フルスケール下限値
        Private mintValPRT As Integer = 0     ''PV、SVのIND、PROG選択

        ''' <summary>
        ''' Most Changed events pass the stored field, not the property's getter result. For the
        ''' scaled properties (SLH, SLL, PM1, PM2, FSH, FSL), subscribers therefore get the raw
        ''' count, such as 12345, rather than 123.45.
        ''' </summary>
        Public Event OnValPATChanged(ByVal intValPAT As Integer)
        Public Event OnValREChanged(ByVal intValRE As Integer)               ''外部記憶装置書き込み可/不可 "1":可、"0":不可
        Public Event OnREStatusChanged(ByVal blnValue As Boolean)                     ''外部記憶装置書き込み可/不可
        Public Event OnValCNTChanged(ByVal intValCNT As Integer)
        Public Event OnValCMDChanged(ByVal intValCMD As Integer)
        Public Event OnValSLHChanged(ByVal decValSLH As Decimal)   ''上限値
        Public Event OnValSLLChanged(ByVal decValSLL As Decimal)   ''下限値
        Public Event OnValPM1Changed(ByVal decValPM1 As Decimal)   ''パラメータ１
        Public Event OnValPM2Changed(ByVal decValPM2 As Decimal)   ''パラメータ２
        Public Event OnValMLFChanged(ByVal intValMLF As Integer)   ''マルチレンジのON/OFF"1":ON、"0":OFF
        Public Event OnMLFStatusChanged(ByVal blnValue As Boolean)                    ''マルチレンジのON/OFF
        Public Event OnValMH1Changed(ByVal decValMH1 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML1Changed(ByVal decValML1 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH2Changed(ByVal decValMH2 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML2Changed(ByVal decValML2 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH3Changed(ByVal decValMH3 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML3Changed(ByVal decValML3 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH4Changed(ByVal decValMH4 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML4Changed(ByVal decValML4 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH5Changed(ByVal decValMH5 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML5Changed(ByVal decValML5 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH6Changed(ByVal decValMH6 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML6Changed(ByVal decValML6 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH7Changed(ByVal decValMH7 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML7Changed(ByVal decValML7 As Decimal)   ''マルチレンジ下限値
        Public Event OnValMH8Changed(ByVal decValMH8 As Decimal)   ''マルチレンジ上限値
        Public Event OnValML8Changed(ByVal decValML8 As Decimal)   ''マルチレンジ下限値
        Public Event OnValAMXChanged(ByVal decValAMX As Decimal)   ''電流遮断レベル
        Public Event OnValINPChanged(ByVal intValINP As Integer)     ''入力値 
        Public Event OnValDPChanged(ByVal intValDP As Integer)      ''小数点
        Public Event OnValFSHChanged(ByVal decValFSH As Decimal)  ''フルスケール上限値
        Public Event OnValFSLChanged(ByVal decValFSL As Decimal)  ''フルスケール下限値
        Public Event OnUnitChanged(ByVal intUnitIdx As Integer)     ''Unit
        Public Event OnValPRTChanged(ByVal intValPRT As Integer)     ''PV、SVのIND、PROG選択

        '****************************************************
        'Property Procedure List
        '****************************************************
        '       Set     Get
        'ValPAT            O       
        'ValCNT            O            
        'ValCMD            O        

        ''Set 1
        Public Property ValPAT() As Integer
            Get
                Return mintValPAT
            End Get
            Set(ByVal intValPAT As Integer)
                mintValPAT = intValPAT

                ' Unlike the other setters, this raises OnValPATChanged even when the new value
                ' equals the old one.
                RaiseEvent OnValPATChanged(mintValPAT)
            End Set
        End Property

        ''Set 2
        Public Property ValRE() As INTEGER       ''外部記憶装置書き込み可/不可 "1":可、"0":不可
            Get
                Return mintValRE
            End Get
            Set(ByVal intValRE As Integer)
                ' Nothing is raised when the value is unchanged. On a change, the raw event comes
                ' first and then the status event.
                If mintValRE <> intValRE Then
                    mintValRE = intValRE

                    RaiseEvent OnValREChanged(mintValRE)

                    ' Only the value 1 counts as True. 0, 2 or any other value sends False.
                    If mintValRE = 1 Then
                        RaiseEvent OnREStatusChanged(True)
                    Else
                        RaiseEvent OnREStatusChanged(False)
                    End If
                End If
            End Set
        End Property

        ''Set 3
        Public Property ValCNT() As Integer
            Get
                Return mintValCNT
            End Get
            Set(ByVal intValCNT As Integer)
                If mintValCNT <> intValCNT Then
                    mintValCNT = intValCNT

                    RaiseEvent OnValCNTChanged(mintValCNT)
                End If
            End Set
        End Property

        ''Set 4
        Public Property ValCMD() As Integer
            Get
                Return mintValCMD
            End Get
            Set(ByVal intValCMD As Integer)
                If mintValCMD <> intValCMD Then
                    mintValCMD = intValCMD

                    RaiseEvent OnValCMDChanged(mintValCMD)
                End If
            End Set
        End Property

        ''Set 5
        Public Property ValSLH() As Decimal   ''上限値
            Get
                ' For inputs of type 0, the value is stored and shown unchanged. Otherwise the
                ' stored count is divided by 10^DP through Double. Stored 12345 with DP 2 reads as
                ' 123.45.
                If IsInpType() = 0 Then
                    Return mdecValSLH
                Else
                    Return CDec(Convert.ToDouble(mdecValSLH) * Math.Pow(10, -mintValDP))
                End If
            End Get
            Set(ByVal decValSLH As Decimal)
                ' Converts the shown value back to the stored count before comparing. 123.45 with
                ' DP 2 becomes 12345, so the event fires only when the stored count really
                ' changes.
                If IsInpType() <> 0 Then
                    decValSLH = CDec(Convert.ToDouble(decValSLH) * Math.Pow(10, mintValDP))
                End If
                If mdecValSLH <> decValSLH Then
                    mdecValSLH = decValSLH

                    RaiseEvent OnValSLHChanged(mdecValSLH)
                End If
            End Set
        End Property

        ''Set 6
        Public Property ValSLL() As Decimal   ''下限値
            Get
                ' Same scaling as ValSLH. Because a later change to ValDP does not rescale the
                ' stored count, stored -500 reads -50 at DP 1 but -5 at DP 2.
                If IsInpType() = 0 Then
                    Return mdecValSLL
                Else
                    Return CDec(Convert.ToDouble(mdecValSLL) * Math.Pow(10, -mintValDP))
                End If
            End Get
            Set(ByVal decValSLL As Decimal)
                ' Scales the incoming value up by 10^DP before comparing. At DP 1, setting -5.0
                ' stores -50.
                If IsInpType() <> 0 Then
                    decValSLL = CDec(Convert.ToDouble(decValSLL) * Math.Pow(10, mintValDP))
                End If
                If mdecValSLL <> decValSLL Then
                    mdecValSLL = decValSLL

                    RaiseEvent OnValSLLChanged(mdecValSLL)
                End If
            End Set
        End Property

        ''Set 7
        Public Property ValPM1() As Decimal   ''パラメータ１
            Get
                ' Same scaling as ValSLH. With DP 1, stored 100 reads as 10.
                If IsInpType() = 0 Then
                    Return mdecValPM1
                Else
                    Return CDec(Convert.ToDouble(mdecValPM1) * Math.Pow(10, -mintValDP))
                End If
            End Get
            Set(ByVal decValPM1 As Decimal)
                ' At DP 1, setting 10 stores 100. OnValPM1Changed then carries 100.
                If IsInpType() <> 0 Then
                    decValPM1 = CDec(Convert.ToDouble(decValPM1) * Math.Pow(10, mintValDP))
                End If
                If mdecValPM1 <> decValPM1 Then
                    mdecValPM1 = decValPM1

                    RaiseEvent OnValPM1Changed(mdecValPM1)
                End If
            End Set
        End Property

        ''Set 8
        Public Property ValPM2() As Decimal   ''パラメータ２
            Get
                ' Same scaling as ValSLH. The default stored 10 reads as 1 when the input is of
                ' type 1 and DP is 1.
                If IsInpType() = 0 Then
                    Return mdecValPM2
                Else
                    Return CDec(Convert.ToDouble(mdecValPM2) * Math.Pow(10, -mintValDP))
                End If
            End Get
            Set(ByVal decValPM2 As Decimal)
                ' Scales up by 10^DP before comparing. The event carries the scaled-up count.
                If IsInpType() <> 0 Then
                    decValPM2 = CDec(Convert.ToDouble(decValPM2) * Math.Pow(10, mintValDP))
                End If
                If mdecValPM2 <> decValPM2 Then
                    mdecValPM2 = decValPM2

                    RaiseEvent OnValPM2Changed(mdecValPM2)
                End If
            End Set
        End Property

        ''Set 9
        Public Property ValMLF() As Integer   ''マルチレンジのON/OFF"1":ON、"0":OFF
            Get
                Return mintValMLF
            End Get
            Set(ByVal intValMLF As Integer)
                If mintValMLF <> intValMLF Then
                    mintValMLF = intValMLF

                    RaiseEvent OnValMLFChanged(mintValMLF)

                    ' Any value other than 1 sends False to OnMLFStatusChanged, after
                    ' OnValMLFChanged has been raised.
                    If mintValMLF = 1 Then
                        RaiseEvent OnMLFStatusChanged(True)
                    Else
                        RaiseEvent OnMLFStatusChanged(False)
                    End If
                End If
            End Set
        End Property

        ''Set 10
        Public Property ValMH1() As Decimal   ''マルチレンジ上限値
            Get
                ' The eight multirange upper and lower values are stored and returned without any
                ' DP scaling. Their limits come from GetSEt02LimitParam and GetProgLimitParam.
                Return mdecValMH1
            End Get
            Set(ByVal decValMH1 As Decimal)
                If mdecValMH1 <> decValMH1 Then
                    mdecValMH1 = decValMH1

                    RaiseEvent OnValMH1Changed(mdecValMH1)
                End If
            End Set
        End Property

        ''Set 11
        Public Property ValML1() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML1
            End Get
            Set(ByVal decValML1 As Decimal)
                If mdecValML1 <> decValML1 Then
                    mdecValML1 = decValML1

                    RaiseEvent OnValML1Changed(mdecValML1)
                End If
            End Set
        End Property

        ''Set 12
        Public Property ValMH2() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH2
            End Get
            Set(ByVal decValMH2 As Decimal)
                If mdecValMH2 <> decValMH2 Then
                    mdecValMH2 = decValMH2

                    RaiseEvent OnValMH2Changed(mdecValMH2)
                End If
            End Set
        End Property

        ''Set 13
        Public Property ValML2() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML2
            End Get
            Set(ByVal decValML2 As Decimal)
                If mdecValML2 <> decValML2 Then
                    mdecValML2 = decValML2

                    RaiseEvent OnValML2Changed(mdecValML2)
                End If
            End Set
        End Property

        ''Set 14
        Public Property ValMH3() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH3
            End Get
            Set(ByVal decValMH3 As Decimal)
                If mdecValMH3 <> decValMH3 Then
                    mdecValMH3 = decValMH3

                    RaiseEvent OnValMH3Changed(mdecValMH3)
                End If
            End Set
        End Property

        ''Set 15
        Public Property ValML3() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML3
            End Get
            Set(ByVal decValML3 As Decimal)
                If mdecValML3 <> decValML3 Then
                    mdecValML3 = decValML3

                    RaiseEvent OnValML3Changed(mdecValML3)
                End If
            End Set
        End Property

        ''Set 16
        Public Property ValMH4() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH4
            End Get
            Set(ByVal decValMH4 As Decimal)
                If mdecValMH4 <> decValMH4 Then
                    mdecValMH4 = decValMH4

                    RaiseEvent OnValMH4Changed(mdecValMH4)
                End If
            End Set
        End Property

        ''Set 17
        Public Property ValML4() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML4
            End Get
            Set(ByVal decValML4 As Decimal)
                If mdecValML4 <> decValML4 Then
                    mdecValML4 = decValML4

                    RaiseEvent OnValML4Changed(mdecValML4)
                End If
            End Set
        End Property

        ''Set 18
        Public Property ValMH5() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH5
            End Get
            Set(ByVal decValMH5 As Decimal)
                If mdecValMH5 <> decValMH5 Then
                    mdecValMH5 = decValMH5

                    RaiseEvent OnValMH5Changed(mdecValMH5)
                End If
            End Set
        End Property

        ''Set 19
        Public Property ValML5() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML5
            End Get
            Set(ByVal decValML5 As Decimal)
                If mdecValML5 <> decValML5 Then
                    mdecValML5 = decValML5

                    RaiseEvent OnValML5Changed(mdecValML5)
                End If
            End Set
        End Property

        ''Set 20
        Public Property ValMH6() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH6
            End Get
            Set(ByVal decValMH6 As Decimal)
                If mdecValMH6 <> decValMH6 Then
                    mdecValMH6 = decValMH6

                    RaiseEvent OnValMH6Changed(mdecValMH6)
                End If
            End Set
        End Property

        ''Set 21
        Public Property ValML6() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML6
            End Get
            Set(ByVal decValML6 As Decimal)
                If mdecValML6 <> decValML6 Then
                    mdecValML6 = decValML6

                    RaiseEvent OnValML6Changed(mdecValML6)
                End If
            End Set
        End Property

        ''Set 22
        Public Property ValMH7() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH7
            End Get
            Set(ByVal decValMH7 As Decimal)
                If mdecValMH7 <> decValMH7 Then
                    mdecValMH7 = decValMH7

                    RaiseEvent OnValMH7Changed(mdecValMH7)
                End If
            End Set
        End Property

        ''Set 23
        Public Property ValML7() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML7
            End Get
            Set(ByVal decValML7 As Decimal)
                If mdecValML7 <> decValML7 Then
                    mdecValML7 = decValML7

                    RaiseEvent OnValML7Changed(mdecValML7)
                End If
            End Set
        End Property

        ''Set 24
        Public Property ValMH8() As Decimal   ''マルチレンジ上限値
            Get
                Return mdecValMH8
            End Get
            Set(ByVal decValMH8 As Decimal)
                If mdecValMH8 <> decValMH8 Then
                    mdecValMH8 = decValMH8

                    RaiseEvent OnValMH8Changed(mdecValMH8)
                End If
            End Set
        End Property

        ''Set 25
        Public Property ValML8() As Decimal   ''マルチレンジ下限値
            Get
                Return mdecValML8
            End Get
            Set(ByVal decValML8 As Decimal)
                If mdecValML8 <> decValML8 Then
                    mdecValML8 = decValML8

                    RaiseEvent OnValML8Changed(mdecValML8)
                End If
            End Set
        End Property

        ''Set 26
        Public Property ValAMX() As Decimal   ''電流遮断レベル
            Get
                Return mdecValAMX
            End Get
            Set(ByVal decValAMX As Decimal)
                ' Stored without scaling. OnValAMXChanged fires only on a real change.
                If mdecValAMX <> decValAMX Then
                    mdecValAMX = decValAMX

                    RaiseEvent OnValAMXChanged(mdecValAMX)
                End If
            End Set
        End Property

        ''Set 27
        Public Property ValINP() As Integer     ''入力値 
            Get
                Return mintValINP
            End Get
            Set(ByVal intValINP As Integer)
                ' A change of input index rescales and clamps the stored limits before the new
                ' index is stored. The stored limits change without raising OnValSLLChanged or
                ' OnValSLHChanged. Subscribers see only OnValINPChanged and OnUnitChanged, and
                ' must re-read the limits.
                If mintValINP <> intValINP Then
                    ''入力タイプ変更時
                    Dim dec As Decimal = 1
                    ' At DP 0 the factor stays 1. At DP 1, moving from type 0 to type 1 multiplies
                    ' by 10 and moving back multiplies by 0.1. For example, stored 1200 becomes
                    ' 12000, and 12000 returns to 1200.0.
                    Select Case mintValDP
                        Case 1  ''小数点位置が１桁の場合
                            ' Both sides call IsInpType with an explicit index. The old type comes
                            ' from mintValINP, which is still unchanged here, and the new type
                            ' comes from the argument.
                            If IsInpType(mintValINP) = 0 And IsInpType(intValINP) = 1 Then
                                dec = CDec(10)
                            End If
                            If IsInpType(mintValINP) = 1 And IsInpType(intValINP) = 0 Then
                                dec = CDec(0.1)
                            End If
                        ' With DP 2 or more, only a change from scaled to direct is handled. DP is
                        ' forced to 1 through ValDP, which raises OnValDPChanged, and the stored
                        ' limits are multiplied by 10^-DP of the old DP, so 12345 with DP 2 becomes
                        ' 123.45. A change from direct to scaled keeps the factor at 1.
                        Case Is > 1 ''小数点位置が２桁の場合
                            If IsInpType(mintValINP) = 1 And IsInpType(intValINP) = 0 Then
                                dec = CDec(Math.Pow(10, -mintValDP))
                                ValDP = 1
                            End If
                    End Select
                    ' Applied to the raw stored fields, so the shown value is preserved across the
                    ' type change. At DP 1, a shown 120.0 is stored as 1200 under type 0 and as
                    ' 12000 under type 1.
                    mdecValSLL *= dec
                    mdecValSLH *= dec

                    ' Clamps both limits into the new index's table range. The order is
                    ' upper-to-max, lower-to-max, lower-to-min, then upper-to-min. Example at DP
                    ' 1, moving from 15 to 3: stored SLH 12000 times 0.1 is 1200.0, which is
                    ' clamped to the table maximum 1000.
                    If mdecValSLH > mintSlhTable(intValINP) Then
                        mdecValSLH = mintSlhTable(intValINP)   ''上限値
                    End If

                    If mdecValSLL > mintSlhTable(intValINP) Then
                        mdecValSLL = mintSlhTable(intValINP)   ''下限値
                    End If

                    If mdecValSLL < mintSllTable(intValINP) Then
                        mdecValSLL = mintSllTable(intValINP)   ''下限値
                    End If

                    If mdecValSLH < mintSllTable(intValINP) Then
                        mdecValSLH = mintSllTable(intValINP)   ''上限値
                    End If

                    ' After clamping, both limits lie in the table range, but they can still be
                    ' inverted. In that case the upper limit is raised to the lower limit, so the
                    ' range never becomes empty.
                    If mdecValSLH < mdecValSLL Then
                        mdecValSLH = mdecValSLL   ''下限値＆上限値
                    End If

                    ' Stored only after clamping. The parameterless IsInpType() call for
                    ' OnUnitChanged then reports the type of the new index.
                    mintValINP = intValINP

                    RaiseEvent OnValINPChanged(mintValINP)

                    RaiseEvent OnUnitChanged(IsInpType())

                End If
            End Set
        End Property


        ''Set 28
        Public Property ValDP() As Integer       ''小数点
            Get
                Return mintValDP
            End Get
            Set(ByVal intValDP As Integer)
                ' Changing the decimal-point count rescales nothing that is stored. Every scaled
                ' getter and the limits from GetLimitParam shift by the new power of ten. ValINP
                ' relies on this when it forces DP to 1 after dividing the stored limits itself.
                If mintValDP <> intValDP Then
                    mintValDP = intValDP

                    RaiseEvent OnValDPChanged(mintValDP)
                End If
            End Set
        End Property

        Public Property ValFileDP() As Integer       ''ファイル内の小数点
            Get
                Return mintValFileDP
            End Get
            Set(ByVal intValFileDP As Integer)
                ' No event is raised, and mintValDP is not touched.
                If mintValFileDP <> intValFileDP Then
                    mintValFileDP = intValFileDP
                End If
            End Set
        End Property

        ''Set 29
        Public Property ValFSH() As Decimal  ''フルスケール上限値
            Get
                ' Always divides by 10^DP, whatever the input type. Stored -10000 at DP 1 reads as
                ' -1000.
                Return CDec(Convert.ToDouble(mdecValFSH) * Math.Pow(10, -mintValDP))
            End Get
            Set(ByVal decValFSH As Decimal)
                ' Always scales up by 10^DP before comparing. At DP 2, setting 50 stores 5000.
                decValFSH = CDec(Convert.ToDouble(decValFSH) * Math.Pow(10, mintValDP))
                If mdecValFSH <> decValFSH Then
                    mdecValFSH = decValFSH

                    RaiseEvent OnValFSHChanged(mdecValFSH)
                End If
            End Set
        End Property

        ''Set 30
        Public Property ValFSL() As Decimal  ''フルスケール下限値
            Get
                Return CDec(Convert.ToDouble(mdecValFSL) * Math.Pow(10, -mintValDP))
            End Get
            Set(ByVal decValFSL As Decimal)
                ' Same rule as ValFSH. At DP 1, setting -100 stores -1000, and OnValFSLChanged
                ' carries -1000.
                decValFSL = CDec(Convert.ToDouble(decValFSL) * Math.Pow(10, mintValDP))
                If mdecValFSL <> decValFSL Then
                    mdecValFSL = decValFSL

                    RaiseEvent OnValFSLChanged(mdecValFSL)
                End If
            End Set
        End Property

        ''Set 31
        Public Property ValPRT() As Integer    ''PV、SVのIND、PROG選択
            Get
                Return mintValPRT
            End Get
            Set(ByVal intValPRT As Integer)
                ' Stored as given, with no validation against any range.
                If mintValPRT <> intValPRT Then
                    mintValPRT = intValPRT

                    RaiseEvent OnValPRTChanged(mintValPRT)
                End If
            End Set
        End Property

#Region "GetMethod"

        ''Get 1
        Public Function GetLimitParam(ByVal intSet As Integer, ByVal intCmdIndex As Integer, Optional ByVal intValDP As Integer = -1) As cSystemDef.LIMIT_PARAM

            ' Any negative argument, including the default -1, means the current mintValDP is
            ' used. Callers can pass another count to get the limits as they would look at that
            ' count, without changing state.
            If intValDP < 0 Then intValDP = mintValDP

            ' Only the input type check inside the helpers reads mintValINP. Scaling inside the
            ' helpers uses the intValDP resolved here, not mintValDP.
            Select Case intSet
                ''SET01
                Case GroupID_Type.GroupID_SET01
                    Return GetSEt01LimitParam(intCmdIndex, intValDP)

                    ''SET02
                Case GroupID_Type.GroupID_SET02
                    Return GetSEt02LimitParam(intCmdIndex, intValDP)

                    ''COMMON
                Case GroupID_Type.GroupID_MODEBUS
                    ' The GroupID_MODEBUS group is served by the program-step helper, which also
                    ' covers the SLH and multirange indexes with literal command numbers.
                    Return GetProgLimitParam(intCmdIndex, intValDP)

                    ''ERROR        
                Case Else
                    ' An unknown group gets the wide fallback range from ClearLimitParam rather
                    ' than an error.
                    Return ClearLimitParam()
            End Select

        End Function

        ''Get 2
        Private Function GetSEt01LimitParam(ByVal intCmdIndex As Integer, ByVal intValDP As Integer) As cSystemDef.LIMIT_PARAM
            ' Each case assigns all four fields of the implicit return value. An unmatched index
            ' returns the fallback from ClearLimitParam.
            Select Case intCmdIndex
                ' The allowed range for this command is the stored lower-to-upper span. For type 1
                ' inputs it is divided by 10^DP: stored -500 to 12000 at DP 1 gives -50.0 to
                ' 1200.0.
                Case SetData01_PAT.intGetCmdIndex_SLH
                    ''Get Limit 01H  ''上限値
                    If IsInpType() = 0 Then
                        GetSEt01LimitParam.decMax = mdecValSLH
                        GetSEt01LimitParam.decMin = mdecValSLL
                    Else
                        GetSEt01LimitParam.decMax = CDec(Convert.ToDouble(mdecValSLH) * Math.Pow(10, -intValDP))
                        GetSEt01LimitParam.decMin = CDec(Convert.ToDouble(mdecValSLL) * Math.Pow(10, -intValDP))
                    End If
                    ' The step equals one unit in the last decimal place: DP 0 gives 1, DP 1 gives
                    ' 0.1, and DP 2 gives 0.01.
                    GetSEt01LimitParam.decIncriment = CDec(Math.Pow(10, -intValDP))
                    GetSEt01LimitParam.intDecimalPlaces = intValDP
                Case SetData01_PAT.intGetCmdIndex_PM1
                    ''Get Limit 04H  ''パラメータ１
                    If IsInpType() = 0 Then
                        ' For type 0 inputs, any nonzero DP gives ±999.9. At DP 2 the range is
                        ' still ±999.9, while the step is 0.01 and decimal places is 2.
                        If intValDP = 0 Then
                            GetSEt01LimitParam.decMax = CDec(999)
                            GetSEt01LimitParam.decMin = CDec(-999)
                        Else
                            GetSEt01LimitParam.decMax = CDec(999.9)
                            GetSEt01LimitParam.decMin = CDec(-999.9)
                        End If
                    Else
                        ' For type 1 inputs the range is ±9999 counts shown at the DP, so DP 1
                        ' gives ±999.9 and DP 2 gives ±99.99.
                        GetSEt01LimitParam.decMax = CDec(9999 * Math.Pow(10, -intValDP))
                        GetSEt01LimitParam.decMin = CDec(-9999 * Math.Pow(10, -intValDP))
                    End If
                    GetSEt01LimitParam.decIncriment = CDec(Math.Pow(10, -intValDP))
                    GetSEt01LimitParam.intDecimalPlaces = intValDP
                Case Else
                    GetSEt01LimitParam = ClearLimitParam()
            End Select
        End Function

        ''Get 3
        Private Function GetSEt02LimitParam(ByVal intCmdIndex As Integer, ByVal intValDP As Integer) As cSystemDef.LIMIT_PARAM
            Select Case intCmdIndex

                ' Matches the named command constant and the literals 2, 4 and 6. Every multirange
                ' upper value shares one range whose minimum is always 0.
                Case SetData02_PAT.intGetCmdIndex_MH1, 2, 4, 6
                    ''Get Limit 02H 04H 06H 08H  ''マルチレンジ上限値
                    If IsInpType() = 0 Then
                        ' Type 0 inputs get 0 to 999 at DP 0, or 0 to 999.9 at any nonzero DP.
                        If intValDP = 0 Then
                            GetSEt02LimitParam.decMax = CDec(999)
                            GetSEt02LimitParam.decMin = CDec(0)
                        Else
                            GetSEt02LimitParam.decMax = CDec(999.9)
                            GetSEt02LimitParam.decMin = CDec(0)
                        End If
                    Else
                        ' Type 1 inputs get 0 to 9999 counts shown at the DP. DP 2 gives 0 to
                        ' 99.99.
                        GetSEt02LimitParam.decMax = CDec(9999 * Math.Pow(10, -intValDP))
                        GetSEt02LimitParam.decMin = CDec(0)
                    End If
                    GetSEt02LimitParam.decIncriment = CDec(Math.Pow(10, -intValDP))
                    GetSEt02LimitParam.intDecimalPlaces = intValDP
                Case Else
                    GetSEt02LimitParam = ClearLimitParam()
            End Select
        End Function

        ''Get 4
        Private Function GetProgLimitParam(ByVal intCmdIndex As Integer, ByVal intValDP As Integer) As cSystemDef.LIMIT_PARAM
            ' Command indexes here are literal numbers. Counts and times use step 1 with no
            ' decimals. Several have minimum 1 so that zero is excluded, and the others allow 0.
            Select Case intCmdIndex
                Case 100  ''STEP数
                    GetProgLimitParam.decMax = CDec(6)
                    GetProgLimitParam.decMin = CDec(1)   ''Minを「０を含まない」とするため
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                Case 101  ''ステップ時間
                    GetProgLimitParam.decMax = CDec(99)
                    GetProgLimitParam.decMin = CDec(1)   ''Minを「０を含まない」とするため
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                Case 200  ''リピートステップ数
                    GetProgLimitParam.decMax = CDec(4)
                    GetProgLimitParam.decMin = CDec(0)
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                Case 201  ''リピート時間
                    GetProgLimitParam.decMax = CDec(99)
                    GetProgLimitParam.decMin = CDec(1)    ''Minを「０を含まない」とするため
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                Case 202  ''復帰ステップ数
                    GetProgLimitParam.decMax = CDec(6)
                    GetProgLimitParam.decMin = CDec(0)
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                ' Built the same way as the upper-limit case in GetSEt01LimitParam, from the
                ' stored lower and upper limits, scaled for type 1 inputs.
                Case 1  ''上限値
                    If IsInpType() = 0 Then
                        GetProgLimitParam.decMax = mdecValSLH
                        GetProgLimitParam.decMin = mdecValSLL
                    Else
                        GetProgLimitParam.decMax = CDec(Convert.ToDouble(mdecValSLH) * Math.Pow(10, -intValDP))
                        GetProgLimitParam.decMin = CDec(Convert.ToDouble(mdecValSLL) * Math.Pow(10, -intValDP))
                    End If
                    GetProgLimitParam.decIncriment = CDec(Math.Pow(10, -intValDP))
                    GetProgLimitParam.intDecimalPlaces = intValDP
                Case 4  ''リピート回数
                    GetProgLimitParam.decMax = CDec(99)
                    GetProgLimitParam.decMin = CDec(1)  ''Minを「０を含まない」とするため
                    GetProgLimitParam.decIncriment = CDec(1)
                    GetProgLimitParam.intDecimalPlaces = 0
                ' Unlike the SET02 multirange case, this one does not check the input type. Type 1
                ' inputs therefore also get 0 to 999 or 0 to 999.9, not a 9999-count range.
                Case 5  ''マルチ上限値
                    If intValDP = 0 Then
                        GetProgLimitParam.decMax = CDec(999)
                        GetProgLimitParam.decMin = CDec(0)
                    Else
                        GetProgLimitParam.decMax = CDec(999.9)
                        GetProgLimitParam.decMin = CDec(0)
                    End If
                    GetProgLimitParam.decIncriment = CDec(Math.Pow(10, -intValDP))
                    GetProgLimitParam.intDecimalPlaces = intValDP
                Case Else
                    GetProgLimitParam = ClearLimitParam()
            End Select
        End Function

#End Region

        ''Proc 5
        Private Function ClearLimitParam() As cSystemDef.LIMIT_PARAM
            ' Fallback for unknown groups or commands: ±99999 with whole-number steps.
            ClearLimitParam.decMax = CDec(99999)
            ClearLimitParam.decMin = CDec(-99999)
            ClearLimitParam.decIncriment = CDec(1)
            ClearLimitParam.intDecimalPlaces = 0
        End Function

        ''Proc 6    INPTYにて,Pulse入力かのチェック
        Public Function IsInpType(Optional ByVal intINP As Integer = -1) As Integer
            ' A negative argument stands for the current input index. This lets ValINP compare the
            ' old and new indexes before mintValINP changes.
            If intINP < 0 Then intINP = mintValINP

            ' Indexes 0 to 14 return 0 (stored unscaled). Indexes 15 and above return 1 (stored
            ' scaled by 10^DP), and so does any index past 20 through Case Else.
            Select Case intINP
                Case 0, 1, 2, 3, 4, 5, 6, 7
                    IsInpType = 0
                Case 8, 9, 10, 11, 12
                    IsInpType = 0  ''ﾚｼｵはｶﾞｯﾁﾘ判定仕様
                Case 13, 14
                    IsInpType = 0
                Case 15, 16, 17, 18, 19, 20
                    IsInpType = 1
                Case Else
                    IsInpType = 1
            End Select
        End Function

        ''Proc 7    INPTYにて,Event入力かのチェック
        Public Function IsInpEvt(Optional ByVal intINP As Integer = -1) As Integer
            ' A negative argument selects the current mintValINP, as in IsInpType.
            If intINP < 0 Then intINP = mintValINP

            ' Returns 0 for indexes 0–3, 7–9 and 12–14, 1 for 4–6, 10 and 11, and 2 for 15–20.
            ' Some cases assign the function name and others use Return, but the result is the
            ' same.
            Select Case intINP
                Case 0, 1, 2, 3
                    IsInpEvt = 0
                Case 4, 5, 6
                    IsInpEvt = 1
                Case 7
                    Return 0
                Case 8, 9, 12
                    Return 0
                Case 10, 11
                    Return 1
                Case 13, 14
                    Return 0
                Case 15, 16, 17, 18, 19, 20
                    Return 2
                Case Else
                    ' Indexes above 20 have no category and yield -1.
                    Return -1
            End Select
        End Function

    End Class

End Namespace
