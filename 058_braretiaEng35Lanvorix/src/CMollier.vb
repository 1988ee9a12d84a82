Class CMollier
    ''' <summary>
    ''' These are the units accepted for temperature inputs and results, converted through ToCelsius
    ''' and FromCelsius.
    ''' </summary>
    Enum MOL_TEMPERATURE
        molCelsius = 0
        molKelvin = 1
        molFahrenheid = 2
    End Enum
    ' *************************************************************************
    '  (MollierOld.FabrHum)
    ' *************************************************************************
    Friend Shared Function HumidRatio _
         (Te As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double

        Dim Pg, Ph, Pv, x3, x4 As Double

        ' StateVar depends on Situation: 1 is wet bulb and 2 is dew point, both in iTempUnit. 3 is
        ' relative humidity as a fraction and 4 is enthalpy. Any other value returns -9999. p
        ' shares units with SatPressure, which is kPa.
        Dim T As Double = ToCelsius(Te, iTempUnit)

        If Situation < 3 Then
            StateVar = ToCelsius(StateVar, iTempUnit)
        End If

        ' Entering the formulas
        Select Case Situation
            Case 1
                Dim x2 As Double = StateVar       '-40<x2<te<50
                Pg = SatPressure(T)
                Ph = SatPressure(x2)
                x3 = 0.62198 * Pg / (p - Pg)
                x4 = 0.62198 * Ph / (p - Ph)
                ' Wet-bulb relation: the saturation humidity ratio x4 at the wet bulb x2 is
                ' reduced by the sensible heat of cooling from T down to x2.
                HumidRatio = ((2501 - 2.381 * x2) * x4 - (T - x2)) / (2501 + 1.805 * T - 4.186 * x2)
            Case 2
                Pv = SatPressure(StateVar)
                HumidRatio = 0.62198 * Pv / (p - Pv)
            Case 3
                Dim X As Double = StateVar      '0<x<1
                Pg = SatPressure(T)
                Pv = X * Pg
                ' Example: T = 20, X = 0.5 and p = 101325 give Pg of about 2339, Pv of about
                ' 1169.5 and a humidity ratio of about 0.00726 kg/kg.
                HumidRatio = 0.62198 * Pv / (p - Pv)
            Case 4
                ' This is the inverse of the enthalpy formula used in Enthalpy.
                HumidRatio = (StateVar - 1.006 * T) / (2501 + 1.805 * T)
            Case Else
                HumidRatio = -9999    'unallowed combination
        End Select


    End Function

    ' *************************************************************************
    '  (MollierOld.FabrEnth)
    '
    '
    '  Description: Enthalpy Fabrication Function: calculates the air entahlpy as a function
    '               of two independent state variables, chosen among dry bulb temperature,
    '               relative humidity or humidity ratio (dry basis), wet bulb temperature,
    '               enthalpy
    ' Input:
    '          Te: air dry bulb temperature (Celsius degrees)
    '          p:  local pressure (Pa)
    '
    '          Values of the required considered state variable ( in this case T and one
    '          among: U, rho, x0, Tw, Td, h)
    '
    Friend Shared Function Enthalpy _
        (Te As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double

        Dim T As Double = ToCelsius(Te, iTempUnit)

        ' Solved Values of the independent state variable
        If Situation < 3 Then
            StateVar = ToCelsius(StateVar, iTempUnit)
        End If

        ' T and StateVar are already in Celsius here, so the call relies on the default unit.
        ' Passing iTempUnit would convert them a second time.
        Dim x As Double = HumidRatio(T, p, Situation, StateVar)
        ' Example: T = 20 and x = 0.00726 give 20.12 + 0.00726 * 2537.1, which is about 38.5.
        Enthalpy = 1.006 * T + x * (2501 + 1.805 * T)

    End Function

    '-----------------------------------------------------------------------------
    ' Calculates the Dry Bulb Temperature
    '-----------------------------------------------------------------------------
    Friend Shared Function DryBulb(FirstVar As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double
        ' FirstVar is enthalpy in Situations 1 to 3, humidity ratio in 4 and specific volume in 5
        ' and 6. StateVar is humidity ratio, dew point or relative humidity. Any other Situation
        ' returns 0 converted to iTempUnit.
        Dim x, T As Double
        Dim Tp1, Tp2, Hp1, Hp2 As Double 'enthalpy on the hypothesis T1 and T2
        Dim Err1, Deriv, Temp4, T0 As Double 'Temp4 = new temperature test
        Dim Acc1 As Double  'accuracy
        Dim R, VolSpRated, VolSp As Double
        Dim x1, x2, h1, h2 As Double

        ' Only Situation 2 carries a temperature in StateVar. In the other Situations it is a
        ' humidity ratio or relative humidity and must not be converted.
        If Situation = 2 Then
            StateVar = ToCelsius(StateVar, iTempUnit)
        End If

        Select Case Situation
            Case 1
                ' Entering the Dry Bulb Temperature formulas
                T0 = StateVar
                ' This is the closed-form inverse of h = 1.006 T + x (2501 + 1.805 T), with
                ' FirstVar as enthalpy and StateVar as humidity ratio.
                DryBulb = (FirstVar - T0 * 2501) / (1.006 + T0 * 1.805)
            Case 2
                ' The humidity ratio comes from the dew point alone, since Situation 2 of
                ' HumidRatio does not use its temperature argument.
                x = HumidRatio(StateVar, p, 2, StateVar)
                DryBulb = (FirstVar - x * 2501) / (1.006 + x * 1.805)
            Case 3
                Tp1 = 25
                Tp2 = Tp1 - 10
                Acc1 = 0.0001

                ' Secant search on enthalpy with relative humidity held fixed, starting from 25
                ' and 15 degrees Celsius. There is no iteration limit, so the loop ends only when
                ' the enthalpy error at Tp2 falls below Acc1.
                Do
                    x1 = HumidRatio(Tp1, p, 3, StateVar)
                    x2 = HumidRatio(Tp2, p, 3, StateVar)
                    h1 = 1.006 * Tp1 + x1 * (2501 + 1.805 * Tp1)
                    h2 = 1.006 * Tp2 + x2 * (2501 + 1.805 * Tp2)
                    Err1 = System.Math.Abs(FirstVar - h2)
                    Deriv = (h1 - h2) / (Tp1 - Tp2)
                    Temp4 = h2 - Deriv * Tp2
                    T = (FirstVar - Temp4) / Deriv
                    ' Tp2 is the point whose error was just measured, so after this shift Tp1
                    ' holds the temperature that met the tolerance, and that is the value
                    ' returned.
                    Tp1 = Tp2  ' Bigger of the last considered Temp
                    Tp2 = T    ' The new Temperature value test
                Loop Until Err1 < Acc1
                DryBulb = Tp1

            Case 4
                Tp1 = 25
                Tp2 = Tp1 - 10
                Acc1 = 0.000001

                Do
                    x1 = HumidRatio(Tp1, p, 3, StateVar)
                    x2 = HumidRatio(Tp2, p, 3, StateVar)
                    Err1 = System.Math.Abs(FirstVar - x2)
                    Deriv = (x1 - x2) / (Tp1 - Tp2)
                    Temp4 = x2 - Deriv * Tp2
                    T = (FirstVar - Temp4) / Deriv
                    ' The next test temperature is capped at 100 degrees Celsius.
                    If T > 100 Then T = 100
                    Tp1 = Tp2  ' Bigger of the two last considered Temp
                    Tp2 = T    ' The new Temperature value test
                Loop Until Err1 < Acc1
                DryBulb = Tp1

            Case 5
                R = 8314.41
                Tp1 = 25
                Tp2 = Tp1 - 10
                Acc1 = 0.000001

                ' This is the same secant search, matching the specific volume formula used in
                ' Volume.
                Do
                    x1 = HumidRatio(Tp1, p, 3, StateVar)
                    x2 = HumidRatio(Tp2, p, 3, StateVar)
                    VolSpRated = (Tp1 + 273.15) / p * (0.2871 + x1 * 0.4615) / (1 + x1)
                    VolSp = (Tp2 + 273.15) / p * (0.2871 + x2 * 0.4615) / (1 + x2)
                    Err1 = System.Math.Abs(FirstVar - VolSp)
                    Deriv = (VolSpRated - VolSp) / (Tp1 - Tp2)
                    Temp4 = VolSp - Deriv * Tp2
                    T = (FirstVar - Temp4) / Deriv   'The new temperature test 
                    Tp1 = Tp2  ' Bigger of the two last considered Temp
                    Tp2 = T    ' The new Temperature value test
                Loop Until Err1 < Acc1
                DryBulb = Tp1

            Case 6
                R = 8314.41
                ' This is the exact inverse of the Volume formula, with StateVar as humidity
                ' ratio.
                DryBulb = (FirstVar * p / ((0.2871 + StateVar * 0.4615) / (1 + StateVar))) - 273.15

        End Select

        ' Every branch works in Celsius, so only the result is converted back.
        DryBulb = FromCelsius(DryBulb, iTempUnit)

    End Function


    ''' <summary>
    ''' Returns relative humidity as a fraction. -9999 flags a result outside 0 to 1, a T below -60
    ''' degrees Celsius, or a T below x2.
    ''' </summary>
    Friend Shared Function Humidity _
        (FirstVar As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double

        Dim pv, Pg, F, x, Tdp As Double
        Dim x2, x3, x4, Tbs As Double
        Humidity = 0

        Dim T As Double = ToCelsius(FirstVar, iTempUnit)
        If Situation < 3 Then
            StateVar = ToCelsius(StateVar, iTempUnit)
        End If

        ' Entering the formulas
        Select Case Situation
            Case 1
                x2 = StateVar       '-40<x2<te<50
                Pg = SatPressure(T)
                Dim Ph As Double = SatPressure(x2)
                x3 = 0.62198 * Pg / (p - Pg)
                x4 = 0.62198 * Ph / (p - Ph)
                Dim x1 As Double = ((2501 - 2.381 * x2) * x4 - (T - x2)) / (2501 + 1.805 * T - 4.186 * x2)
                F = x1 / x3
                ' F is the degree of saturation x / xs, and this line turns it into relative
                ' humidity. Example: F = 0.5 with Pg / p = 0.0231 gives 0.5 / (1 - 0.5 * 0.0231),
                ' which is about 0.506.
                Humidity = F / (1 - (1 - F) * (Pg / p))

            Case 2
                x2 = T
                Humidity = HumidRatio(T, p, Situation, StateVar)
                Pg = SatPressure(T)
                x3 = 0.62198 * Pg / (p - Pg)
                F = Humidity / x3
                Humidity = F / (1 - (1 - F) * (Pg / p))

            Case 3
                x2 = T
                Tbs = StateVar
                Humidity = StateVar

            Case 4
                x2 = T
                Dim x1 As Double = (StateVar - 1.006 * T) / (2501 + 1.805 * T)
                Pg = SatPressure(T)
                x3 = 0.62198 * Pg / (p - Pg)
                F = x1 / x3
                Humidity = F / (1 - (1 - F) * (Pg / p))

            Case 5
                Dim x1 As Double = StateVar
                x2 = T
                Pg = SatPressure(T)
                x3 = 0.62198 * Pg / (p - Pg)
                F = x1 / x3
                Humidity = F / (1 - (1 - F) * (Pg / p))

                Pv = p * x1 / (x1 - 0.62198)
        End Select

        ' Setting the default result for bad calculated answers
        If T >= x2 And T >= -60 Then
        Else
            ' To be used as flag for wrong intervals proposed
            Humidity = -9999
        End If

        ' The desired check on monotonic and limited range of Humidity
        If Humidity < 0 Or Humidity > 1 Then
            Humidity = -9999
        End If
    End Function

    '****************************************************************************'
    'Calculates the dew point temperature.
    '****************************************************************************'
    Friend Shared Function DewPoint(Te As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double
        Dim C1, C2, C3, C4, C5, x, Pv, Lnpv, Tdp, T, dx As Double

        C1 = 6.54
        C2 = 14.526
        C3 = 0.7389
        C4 = 0.09486
        C5 = 0.4569

        T = ToCelsius(Te, iTempUnit)

        ' Situations 1 and 3 derive the humidity ratio first, and Situation 4 takes it as
        ' StateVar. Any other value returns -9999 without unit conversion.
        Select Case Situation
            Case 1, 3
                dx = HumidRatio(Te, p, Situation, StateVar, iTempUnit)
                ' Vapour pressure from humidity ratio, the inverse of x = 0.62198 Pv / (p - Pv).
                Pv = p * dx / (0.62198 + dx)
                Lnpv = System.Math.Log(Pv)
                Tdp = C1 + C2 * Lnpv + C3 * (Lnpv ^ 2) + C4 * (Lnpv ^ 3) + C5 * (Pv ^ 0.1984)
            Case 2
                Tdp = ToCelsius(StateVar, iTempUnit)
            Case 4
                x = StateVar
                Pv = p * x / (0.62198 + x)
                Lnpv = System.Math.Log(Pv)
                Tdp = C1 + C2 * Lnpv + C3 * (Lnpv ^ 2) + C4 * (Lnpv ^ 3) + C5 * (Pv ^ 0.1984)
            Case Else
                DewPoint = -9999
                Exit Function
        End Select

        DewPoint = FromCelsius(Tdp, iTempUnit)
    End Function

    Friend Shared Function WetBulb _
        (Te As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double

        Dim dx As Double
        Dim x3, x4, Pg, Ph, x1, x2 As Double
        Dim x As Double
        Dim F, Err1, Deriv, Temp4 As Double
        Dim T_result As Double

        Dim T As Double = ToCelsius(Te, iTempUnit)

        If Situation < 3 Then
            StateVar = ToCelsius(StateVar, iTempUnit)
        End If

        Dim Acc1 As Double 'Accuracy
        Acc1 = 0.000001

        ' Entering the formulas
        Select Case Situation
            Case 1
                ' The wet bulb is given directly and is already converted to Celsius.
                T_result = StateVar
            Case 2, 3, 4
                Dim T1, T2, Rh As Double
                ' Situation 4 takes StateVar as the humidity ratio, while Situations 2 and 3
                ' derive it from dew point or relative humidity.
                If Situation = 4 Then
                    dx = StateVar
                    Rh = StateVar
                    T1 = 25
                    T2 = T - 10
                Else
                    dx = HumidRatio(T, p, Situation, StateVar)
                    Rh = p * dx / (0.62198 + dx) / SatPressure(T)
                    T1 = T
                    T2 = T - 10
                End If

                ' This empirical estimate scales Rh by 100, reading it as a fraction turned
                ' into percent. It only seeds the search, and T1 and T2 are then placed 5 degrees
                ' either side of it.
                T_result = T * System.Math.Atan(0.151977 * (Rh * 100 + 8.313659) ^ 0.5) + System.Math.Atan(T + Rh * 100) - System.Math.Atan(Rh * 100 - 1.676331) + 0.00391838 * (Rh * 100) ^ 1.5 * System.Math.Atan(0.023101 * Rh * 100) - 4.686035

                T1 = T_result + 5
                T2 = T_result - 5
                ' Secant search on the wet-bulb relation. Each pass fits a line through the
                ' humidity ratios at T1 and T2 and solves for the temperature that gives dx. There
                ' is no iteration limit, so the loop ends only when the error falls below Acc1.
                Do
                    Pg = SatPressure(T1)
                    Ph = SatPressure(T2)
                    x1 = 0.62198 * Pg / (p - Pg)
                    x2 = 0.62198 * Ph / (p - Ph)
                    x3 = ((2501 - 2.381 * T1) * x1 - (T - T1)) / (2501 + 1.805 * T - 4.186 * T1)
                    x4 = ((2501 - 2.381 * T2) * x2 - (T - T2)) / (2501 + 1.805 * T - 4.186 * T2)
                    Err1 = System.Math.Abs(dx - x4)
                    Deriv = (x3 - x4) / (T1 - T2)
                    Temp4 = x4 - Deriv * T2
                    x = (dx - Temp4) / Deriv 'The new State variable
                    ' T2 is the point whose error was just checked, so after the shift T1 holds
                    ' the temperature that met Acc1 and becomes the result.
                    T1 = T2  ' Greater of the last considered Temp
                    T2 = x    ' The new Temperature value test

                Loop Until Err1 < Acc1
                T_result = T1

            Case Else
                WetBulb = -9999      'unallowed combination
                Exit Function
        End Select

        WetBulb = FromCelsius(T_result, iTempUnit)

    End Function

    Friend Shared Function Volume _
         (Te As Double, p As Double, Situation As Integer, StateVar As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double
        Dim x As Double
        Dim T As Double
        T = ToCelsius(Te, iTempUnit)
        ' Only Situation 3 (relative humidity) and Situation 4 (humidity ratio) are handled. Any
        ' other value returns 0.
        Volume = 0

        If (Situation < 3) Then StateVar = ToCelsius(StateVar, iTempUnit)

        ' Entering the formulas
        Select Case Situation
            Case 3
                x = HumidRatio(T, p, Situation, StateVar)
                Volume = (T + 273.15) / p * (0.2871 + x * 0.4615) / (1 + x)
            Case 4
                x = StateVar
                Volume = (T + 273.15) / p * (0.2871 + x * 0.4615) / (1 + x)
        End Select

    End Function

    ' *************************************************************************
    '  (MollierOld.SatPress)
    '
    '  Description: This function calculates the pressure on saturation line as
    '               a function of the temperature measured in degrees centigrade
    '
    '

    Friend Shared Function SatPressure(Te As Double, Optional iTempUnit As MOL_TEMPERATURE = MOL_TEMPERATURE.molCelsius) As Double
        Dim k1, k2, k3, k4, k5, k6, k7 As Double
        Dim k8, k9, k10, k11, k12, k13 As Double
        Dim T As Double
        Dim dT As Double   'temperatura in Kelvin
        T = ToCelsius(Te, iTempUnit)

        '********Temperature in kelvin
        dT = T + 273.15
        '*** below the freezing point ***
        k1 = -5674.5359 : k2 = -0.51523058 : k3 = -0.009677843
        k4 = 0.00000062215701 : k5 = 0.0000000020747825
        k6 = -0.0000000000009484024 : k7 = 4.1635019

        '*** above the freezing point ***
        k8 = -5800.2206 : k9 = -5.516256 : k10 = -0.048640239
        k11 = 0.000041764768 : k12 = -0.000000014452093
        k13 = 6.5459673

        ' At and below 273.15 K the coefficients k1 to k7 apply, and above it k8 to k13 apply. The
        ' result is in kPa. Example: 20 degrees Celsius gives about 2.339.
        If dT <= 273.15 Then
            SatPressure = System.Math.Exp(k1 / dT + k2 + k3 * dT + k4 * dT * dT + k5 * dT ^ 3 + k6 * dT ^ 4 + k7 * System.Math.Log(dT))
        Else
            SatPressure = System.Math.Exp(k8 / dT + k9 + k10 * dT + k11 * dT * dT + k12 * dT ^ 3 + k13 * System.Math.Log(dT))
        End If

    End Function

    '------------------------------------------------------------------------
    '   CP dell'aria secca [KJ/KgK]
    '   Function stated by Krischer
    '------------------------------------------------------------------------
    Friend Shared Function CP_l(dT As Double) As Double
        Dim A, B, C, D, E As Double

        '   Coefficients
        A = 1.006156
        B = 0.0000101051
        C = 0.000000172963
        D = -0.0000000002979734
        E = 0.0000000000005240699

        CP_l = A + B * dT + C * dT ^ 2 + D * dT ^ 3 + E * dT ^ 4
    End Function

    '------------------------------------------------------------------------
    '   Specific heat of vapor water [KJ/KgK]
    '   La funzione prende in ingresso l'intevallo di temperatura che va
    '   da 20° a 120°
    '------------------------------------------------------------------------
    Friend Shared Function CP_d(dT As Double) As Double
        Dim C2, C3, C4 As Double

        C2 = 0.0002232598
        C3 = 0.00000008402695
        CP_d = 1.836906 + C2 * dT + C3 * dT ^ 2
    End Function


    '------------------------------------------------------------------------
    '   Pressure distribution law
    '   The function is defined with input the temperature [°C]
    '------------------------------------------------------------------------
    Friend Shared Function PD(dT As Double) As Double
        Dim C0, Ca, Cb, Cc1, Cd1, Ce1, Cc2, Cd2, Ce2 As Double
        Dim dT_K, InP, In10P As Double

        '   Coefficient
        C0 = 7.9151
        Ca = 2.6726
        Cb = 0.8625
        Cc1 = 5.797855
        Cd1 = -4320.414
        Ce1 = 176915.4
        Cc2 = 4.170295
        Cd2 = -3177
        Ce2 = 9764.805

        dT_K = dT + 273.16
        InP = 1 / dT_K - (C0 - Ca * System.Math.Log(dT_K) / System.Math.Log(10)) * 0.001 - Cb * dT_K * 0.000001

        ' The coefficient sets switch at 0 degrees Celsius, with Cc1 to Ce1 used at or below it.
        If dT <= 0 Then
            In10P = Cc1 * InP ^ 2 + Cd1 * InP + Ce1
        Else
            In10P = Cc2 * InP ^ 2 + Cd2 * InP + Ce2
        End If

        PD = System.Math.Pow(10, In10P) * 100000
    End Function


    '------------------------------------------------------------------------
    '   Barometric pressure funtion
    '   The input is the altitude [m]
    '------------------------------------------------------------------------
    Friend Shared Function P0(dMeh As Double) As Double
        Dim Ts, dPM, dPV, Lat, Ra, R As Double
        Dim Temp, Pre As Double

        '   Variables
        Ts = 15 - 0.0065 * dMeh + 273.16
        dPM = 28.96
        dPV = 18.02
        Lat = 2500500
        Ra = 9.81
        R = 8314.41

        ' Exponential pressure fall with altitude, using a temperature of 15 degrees Celsius at
        ' dMeh = 0 that drops 0.0065 K per metre.
        Pre = 101325 * System.Math.Exp(-dPM * Ra * dMeh / R / Ts)
        ' Rounds to whole pascals before dividing by 1000, so the result is in kPa with three
        ' decimals, the unit the other functions take p in. Example: 0 m gives 101325 and returns
        ' 101.325.
        Temp = Fix(Pre + 0.5)

        '   Le restuituisce in Kpa
        P0 = Temp / 1000
    End Function

    '------------------------------------------------------------------------
    '   Specific heat of liquid water [KJ/KgK]
    '------------------------------------------------------------------------
    Friend Shared Function HW(dT As Double) As Double
        Dim K0, K1, K2, K3, K4 As Double

        K0 = 0.000000030751039
        K1 = -0.000010165836
        K2 = 0.0015369405
        K3 = 4.1074877
        K4 = 0.3771069

        HW = K0 * dT ^ 4 + K1 * dT ^ 3 + K2 * dT ^ 2 + K3 * dT + K4
    End Function

    '------------------------------------------------------------------------
    '   Latent heat of vaporisation [KJ/KgK]
    '------------------------------------------------------------------------
    Friend Shared Function R(dT As Double) As Double
        Dim K0, K1, K2, K3, K4 As Double

        K0 = 0.000000030751039
        K1 = -0.000010165836
        K2 = 0.0015369405
        K3 = 4.1074877
        K4 = 0.3771069

        R = K0 * dT ^ 4 + K1 * dT ^ 3 + K2 * dT ^ 2 + K3 * dT + K4
    End Function

    ''' <summary>
    ''' A value outside the three enum members falls through and returns 0. Example: 68 Fahrenheit
    ''' and 293.15 Kelvin both give 20.
    ''' </summary>
    Friend Shared Function ToCelsius(dT As Double, iTempUnit As MOL_TEMPERATURE) As Double
        Dim dT3 As Double
        Select Case iTempUnit
            Case MOL_TEMPERATURE.molCelsius
                dT3 = dT
            Case MOL_TEMPERATURE.molKelvin
                dT3 = dT - 273.15
            Case MOL_TEMPERATURE.molFahrenheid
                dT3 = (dT - 32) / 1.8
        End Select

        ToCelsius = dT3
    End Function

    Friend Shared Function FromCelsius(dT As Double, iTempUnit As MOL_TEMPERATURE, Optional bFormat As Boolean = False) As Double
        Dim dTem As Double
        Select Case iTempUnit
            Case MOL_TEMPERATURE.molCelsius
                dTem = dT
            Case MOL_TEMPERATURE.molKelvin
                dTem = dT + 273.15
            Case MOL_TEMPERATURE.molFahrenheid
                dTem = dT * 1.8 + 32
        End Select

        If bFormat Then
            ' Rounds the magnitude to two decimals half away from zero and then restores the sign,
            ' so -3.456 becomes -3.46.
            dTem = Fix(System.Math.Abs(dTem) * 100 + 0.5) / 100 * System.Math.Sign(dTem)
        End If
        FromCelsius = dTem
    End Function
End Class
