' Finds the largest of thirty-six loosely typed values and maps it to one of four step sizes, 1,
' 10, 50 or 100, for scaling a diagram. The single function keeps no state between calls. It first
' runs a linear maximum search across all arguments. It then runs a chain of threshold checks in
' which later branches override earlier ones.
Imports System.Math

Module Diagrammberechnungen


    '######################Teilungsfaktor berechnen######################################################
    Function berechne_teilungsfaktormodul(ah_wert11, ah_wert12, ah_wert13, ah_wert14, ah_wert15, _
                               ah_wert16, ah_wert17, ah_wert18, ah_wert19, ah_wert110, ah_wert111, _
                               ah_wert112, ah_wert21, ah_wert22, ah_wert23, ah_wert24, ah_wert25, _
                               ah_wert26, ah_wert27, ah_wert28, ah_wert29, ah_wert210, ah_wert211, _
                               ah_wert212, ah_wert31, ah_wert32, ah_wert33, ah_wert34, ah_wert35, _
                               ah_wert36, ah_wert37, ah_wert38, ah_wert39, ah_wert310, ah_wert311, _
                               ah_wert312)
        ' Typed Object, so the caller receives a boxed Integer. Every Integer maximum falls under
        ' one of the first two checks below, so this variable is always assigned before it is
        ' returned.
        Dim xas_wert As Object
        ' The first argument seeds the maximum. CInt rounds a fraction of exactly one half to the
        ' nearest even integer and throws if the value cannot be converted or exceeds the Integer
        ' range.
        Dim xas_groesster_wert As Integer = CInt(ah_wert11)
        ' Each comparison uses the raw argument through late binding but stores its CInt result,
        ' so 10.4 beats a running maximum of 10 yet stores 10 again.
        If ah_wert12 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert12)
        End If
        If ah_wert13 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert13)
        End If
        If ah_wert14 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert14)
        End If
        If ah_wert15 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert15)
        End If
        If ah_wert16 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert16)
        End If
        If ah_wert17 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert17)
        End If
        If ah_wert18 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert18)
        End If
        If ah_wert19 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert19)
        End If
        If ah_wert110 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert110)
        End If
        If ah_wert111 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert111)
        End If
        If ah_wert112 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert112)
        End If
        ' The second run of twelve arguments continues the same search without resetting the
        ' maximum.
        If ah_wert21 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert21)
        End If
        If ah_wert22 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert22)
        End If
        If ah_wert23 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert23)
        End If
        If ah_wert24 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert24)
        End If
        If ah_wert25 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert25)
        End If
        If ah_wert26 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert26)
        End If
        If ah_wert27 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert27)
        End If
        If ah_wert28 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert28)
        End If
        If ah_wert29 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert29)
        End If
        If ah_wert210 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert210)
        End If
        If ah_wert211 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert211)
        End If
        If ah_wert212 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert212)
        End If
        ' The third run of twelve finishes the search, after which the variable holds the largest
        ' converted value of all thirty-six.
        If ah_wert31 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert31)
        End If
        If ah_wert32 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert32)
        End If
        If ah_wert33 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert33)
        End If
        If ah_wert34 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert34)
        End If
        If ah_wert35 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert35)
        End If
        If ah_wert36 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert36)
        End If
        If ah_wert37 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert37)
        End If
        If ah_wert38 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert38)
        End If
        If ah_wert39 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert39)
        End If
        If ah_wert310 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert310)
        End If
        If ah_wert311 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert311)
        End If
        If ah_wert312 > xas_groesster_wert Then
            xas_groesster_wert = CInt(ah_wert312)
        End If


        ' Negative maximums also land here and give 1.
        If xas_groesster_wert <= 10 Then
            xas_wert = 1
        End If
        ' These checks are not exclusive and each later one overrides the previous result, so a
        ' maximum of 250 passes 10 and 100 but not 500 and ends at 50, while 11 to 100 gives 10.
        If xas_groesster_wert > 10 Then
            xas_wert = 10
        End If
        If xas_groesster_wert > 100 Then
            xas_wert = 50
        End If
        ' Only values above 500 end at 100; exactly 500 still gives 50.
        If xas_groesster_wert > 500 Then
            xas_wert = 100
        End If

        Return xas_wert
    End Function

End Module
