Option Strict Off
Option Explicit On

Partial Public Class frmOBDScanMain
    Inherits System.Windows.Forms.Form

    Sub get_fuel_status(ByRef mode As Integer)

        Dim OA1, OA2 As Single
        Dim strMSG, data As String
        Dim myMode As String

        ' Str of a positive number starts with a space, so Mid(..., 2, 1) takes its first digit:
        ' offset 0 gives "07". Only one digit is kept, so 7 + intMode2_offset must stay below 10.
        myMode = "0" & Mid(Str(7 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "03", myMode)
        ' Each byte is two hex characters, so intMode2_offset shifts the read by whole bytes:
        ' offset 1 reads characters 14 and 15 instead of 12 and 13.
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        OA1 = conv_hex(data)
        data = Mid(strMSG, 14 + (intMode2_offset * 2), 2)
        OA2 = conv_hex(data)

        '
        '---  The first byte of PID 03 indicates the status of fuel system #1 ---
        '---    If more then one fuel system, then the second byte will indicate the status of fuel system #2 ---

        If OA1 = 1 Then textECU.Text = textECU.Text + "Fuel Sys1-Open Loop Mode" + vbCrLf
        If OA1 = 2 Then textECU.Text = textECU.Text + "Fuel Sys1-Closed Loop Mode" + vbCrLf
        If OA1 = 4 Then textECU.Text = textECU.Text + "Fuel Sys1-Open Loop Driving" + vbCrLf
        If OA1 = 8 Then textECU.Text = textECU.Text + "Fuel Sys1-Open Loop with Fault" + vbCrLf
        If OA1 = 16 Then textECU.Text = textECU.Text + "Fuel Sys1-Closed Loop with Fault" + vbCrLf
        If OA2 = 1 Then textECU.Text = textECU.Text + "Fuel Sys2-Open Loop Mode" + vbCrLf
        If OA2 = 2 Then textECU.Text = textECU.Text + "Fuel Sys2-Closed Loop Mode" + vbCrLf
        If OA2 = 4 Then textECU.Text = textECU.Text + "Fuel Sys2-Open Loop Driving" + vbCrLf
        If OA2 = 8 Then textECU.Text = textECU.Text + "Fuel Sys2-Open Loop with Fault" + vbCrLf
        If OA2 = 16 Then textECU.Text = textECU.Text + "Fuel Sys2-Closed Loop with Fault" + vbCrLf
        ' Only the exact single-bit values 1, 2, 4, 8 and 16 print a line. A 0 or any other byte
        ' adds nothing for that system, and this blank line is always added.
        textECU.Text = textECU.Text + vbCrLf

    End Sub

    '
    '---  Computes and returns the calculated engine load Mode01, PID 04
    '=================================================================================

    Function get_cal_load(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        ' Like the other getters here, this leaves the raw byte in OA0, the formatted value in
        ' OA1, the unit in OA2 and the label in OA3. A later getter overwrites all four, so
        ' callers must read them right away.
        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "04", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)

        '
        '--- PID 04 indicates the calculated load value of the engine ---
        '---   The load value is a percentage of peak capacity from 0% - 100%  ---

        OA0 = A
        ' Example: A = 128 gives 128 / 255 * 100 = 50.2, shown as " 50". A = 255 gives 100.
        OA1 = Format((A / 255.0F) * 100.0F, " ###0")
        OA2 = "%"
        OA3 = "Calculated Load -------- "
        get_cal_load = OA1

    End Function

    '
    '--- Computes the engine coolant temperature Mode01, PID 05
    '==========================================================

    Function get_coolant_temp(ByRef mode As Integer) As String

        Dim A As Double
        Dim strMSG, data As String
        Dim myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "05", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)

        '
        '--- PID 05, Returns Temperature in Degrees C ---
        '---     Temperature in Degrees C = A - 40 (Where "A" is value received in HEX) --
        '--- Temperature in Degrees F = (A - 40) * 1.8 + 32 ---
        '

        OA0 = A
        ' units True selects metric. Example: A = 130 gives 90 Deg C, or (130 - 40) * 1.8 + 32 =
        ' 194.0 Deg F.
        If units Then
            A -= 40
            OA1 = Format(A, " 000")
            OA2 = "Deg C"
        Else
            A = (A - 40) * 1.8 + 32
            OA1 = Format(A, "#00.0")
            OA2 = "Deg F"
        End If

        OA3 = "Coolant Temp -----------  "
        Return OA1

    End Function

    '
    '--- Computes the short term fuel trim, percent, PID 06 (Mode 01)

    Function get_STFTB1(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "06", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        ' This represents short term fuel trim - bank 1
        ' Negative Percent indicates that the fuel mixture is too rich
        ' Positive Percent indicates that the fuel mixture is too lean
        ' If OBDII Value is between 1 to 127, "too rich" has already occurred.
        ' If the OBDII value is between 129 to 255, "too lean" has already occured.
        ' The STFT is a percentage change in fuel injector time based on O2 Sensors
        ' A value of 0 means that the O2 sensors do not indicate the need for injection
        ' change.

        '  O2 Sensor values range from 0-1 volts
        '  Rich values are gerater than 450mV
        '  Lean values are less than 450mV

        '  Use the OBDII value to create a percent from -100 to +99.22%
        ' This will provide details on the percent change in fuel injector time

        OA1 = Format(((A / 128.0F) * 100.0F) - 100, "00.0")
        ' The line above maps 128 to 0.0 and 140 to 9.375, shown as "09.4". A = 0 gives -100.0.
        OA2 = "%"
        OA3 = "Short Term FT,B1 -------  "
        Return OA1

    End Function

    '
    '--- Computes Long term fuel trim, percent, PID 07 (Mode 01) ---
    'LongTerm Fuel Trim Percent, Bank1, PID 07

    Function get_LTFTB1(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "07", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        ' This represents long term fuel trim - bank 1
        ' Negative Percent indicates that the fuel mixture is too rich
        ' Positive Percent indicates that the fuel mixture is too lean
        ' If OBDII Value is between 1 to 127, "too rich" has already occurred.
        ' If the OBDII value is between 129 to 255, "too lean" has already occured.
        ' The LTFT is a percentage change in fuel injector time based on O2 Sensors
        ' A value of 0 means that the O2 sensors do not indicate the need for injection
        ' change.

        '  O2 Sensor values range from 0-1 volts
        '  Rich values are gerater than 450mV
        '  Lean values are less than 450mV

        '  Use the OBDII value to create a percent from -100 to +99.22%
        ' This will provide details on the percent change in fuel injector time

        OA1 = Format(((A / 128.0F) * 100.0F) - 100, "00.0")
        OA2 = "%"
        OA3 = "Long Term FT,B1 --------  "
        Return OA1

    End Function

    '
    '--- Computes the Short Term FT Percent, Bank2, PID 08 ---
    '========================================================

    Function get_STFTB2(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "08", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        '*** This represents short term fuel trim - bank 2
        '*** Negative Percent indicates that the fuel mixture is too rich
        '*** Positive Percent indicates that the fuel mixture is too lean
        '*** If OBDII Value is between 1 to 127, "too rich" has already occurred.
        '*** If the OBDII value is between 129 to 255, "too lean" has already occured.

        '*** The STFT is a percentage change in fuel injector time based on O2 Sensors
        '*** A value of 0 means that the O2 sensors do not indicate the need for injection
        '*** change.

        '--- O2 Sensor values range from 0-1 volts
        '--- Rich values are gerater than 450mV
        '--- Lean values are less than 450mV

        '--- Use the OBDII value to create a percent from -100 to +99.22%
        '--- This will provide details on the percent change in fuel injector time

        OA1 = Format(((A / 128.0F) * 100.0F) - 100, "00.0")
        OA2 = "%"
        OA3 = "Short Term FT,B2 -------  "
        Return OA1

    End Function

    '
    '--- Output Long Term Fuel Trim, percent, Bank2, PID 09 ---
    '==========================================================

    Function get_LTFTB2(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "09", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        ' This represents long term fuel trim - bank 2
        ' Negative Percent indicates that the fuel mixture is too rich
        ' Positive Percent indicates that the fuel mixture is too lean
        ' If OBDII Value is between 1 to 127, "too rich" has already occurred.
        ' If the OBDII value is between 129 to 255, "too lean" has already occured.

        ' The LTFT is a percentage change in fuel injector time based on O2 Sensors
        ' A value of 0 means that the O2 sensors do not indicate the need for injection
        ' change.

        '  O2 Sensor values range from 0-1 volts
        '  Rich values are gerater than 450mV
        '  Lean values are less than 450mV

        ' Use the OBDII value to create a percent from -100 to +99.22%
        ' This will provide details on the percent change in fuel injector time

        OA1 = Format(((A / 128.0F) * 100.0F) - 100, "00.0")
        OA2 = "%"
        OA3 = "Long Term FT,B2 --------  "
        Return OA1

    End Function

    '
    '--- Outputs data for fuel system pressure,kPA, PID 0A ---
    '========================================================

    Function get_fuel_press(ByRef mode As Integer) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" & Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "0A", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        ' ** The OBDII value will indicate the fuel system pressure in the following equation
        ' ** Fuel system pressure = Value x 3 in kilo Pascals gauge (kPaG)

        OA1 = Format((A * 3.0).ToString("##0"), "")
        OA2 = "KPa"
        OA3 = "Fuel Pressure ----------  "
        Return OA1

    End Function

    '
    '--- Computes Intake manifold pressure, PID 0B ---
    '========================================================

    Function get_MAP(ByRef mode As Integer) As String

        Dim A As Single
        Dim B As Double
        Dim strMSG, data, myMode As String

        myMode = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "0B", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        '
        '--- The value is the absolute manifold pressure in kilopascals (kPA)  ---
        '-- 1 kPa = 0.2953 inches of Mercury, 1 inHg = 3.386 kPa ---

        If units Then
            'metric
            OA1 = Format(A, "##0")
            OA2 = "KPaA"
        Else
            'english
            B = A
            ' Example: 101 kPa times 0.29613 is 29.9 inHg.
            B = A * 0.29613
            OA1 = Format(B, "##0.0")
            OA2 = "inHg"
        End If
        OA3 = "Manifold Absolute Pres.-  "
        Return OA1

    End Function

    '
    '--- Computes Engine RPM, PID 0C ---
    '========================================================

    Function get_RPM(ByRef mode As Object) As String

        Dim A, B As Single
        Dim strMSG, data, myMode As String

        myMode = "0" + Mid(Str(7 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "0C", myMode)

        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        data = Mid(strMSG, 14 + (intMode2_offset * 2), 2)
        B = conv_hex(data)

        ' Example: A = 26 and B = 248 give (26 * 256 + 248) / 4 = 1726 RPM.
        A = ((A * 256.0F) + B) / 4.0F

        ' Unlike most getters, OA0 here is not the raw byte but RPM divided by 25: 1726 RPM gives
        ' 69.04.
        OA0 = A / 25.0F
        OA1 = Format(A, " ####0")
        OA2 = " RPM"
        OA3 = "Engine RPM ------------- "
        Return OA1

    End Function

    '
    '--- Computes Vehicle Speed, PID OD ---
    '===========================================

    Function get_speed(ByRef mode As Object) As String

        Dim A As Single
        Dim strMSG, data, myMode As String

        myMode = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "0D", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        '
        '--- The value measures the vehicle speed in Kilometers Per Hour ----
        '---  Kilometers per Hour x 0.61 = Miles Per Hour

        If units Then
            OA1 = Str(Int(A))
            OA2 = " KPH"

        Else
            ' Example: 100 KPH shows as " 61" MPH. The metric branch gets its leading space from
            ' Str instead.
            OA1 = Format(A * 0.61, " ##0")
            OA2 = " MPH"
        End If

        OA3 = "Speed ------------------ "
        Return OA1

    End Function

    '
    '--- Computes Ignition Advance, Mode 01 PID 0E
    ' Simple Equation for getting Ignition Time Advance from OBDII data:
    ' OBD Value / 2 - 64 degrees before top dead center.

    Function get_ignition_adv() As String

        Dim data As String
        Dim A As Single

        data = get_ecu_PID(strMode, "0E", "0" & Mid(Str(6 + intMode2_offset), 2, 1))
        data = Mid(data, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        ' Example: A = 150 gives 150 / 2 - 64 = 11.0 degrees. Any A below 128 gives a negative
        ' advance.
        A = A / 2 - 64

        OA1 = Format(A, "##0.0")
        OA2 = " Deg"
        OA3 = "Ignition Advance -------  "
        Return OA1

    End Function

    '
    '--- Obtains the Intake Air Temperature, converts to F or C Mode 01 PID 0F ---

    Function get_air_temp() As String

        Dim data As String
        Dim A As Double
        Dim B As Single

        data = get_ecu_PID(strMode, "0F", "0" & Mid(Str(6 + intMode2_offset), 2, 1))
        data = Mid(data, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        ' Readings above 150 are replaced by 20 before conversion, so they show as -20 Deg C or
        ' -4.0 Deg F.
        If A > 150 Then
            A = 20.0
        End If
        B = A
        OA0 = B

        If units Then
            OA1 = Format(A - 40, "##0")
            OA2 = " Deg C"
        Else
            A = (A - 40.0) * 1.8 + 32
            OA1 = Format(A, "##0.0")
            OA2 = " Deg F"
        End If

        OA3 = "Intake Air Temp --------  "
        Return OA1

    End Function

    '
    '--- Obtains the Mass Airflow Rate, Mode 01 PID 10 ---
    '========================================================

    Function get_air_flow() As String

        Dim strMSG, data As String
        Dim A, B As Single

        strMSG = get_ecu_PID(strMode, "10", "0" & Mid(Str(7 + intMode2_offset), 2, 1))
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        data = Mid(strMSG, 14 + (intMode2_offset * 2), 2)
        B = conv_hex(data)
        ' Example: A = 1 and B = 244 give 500 / 100 = 5.00 gm/sec, and OA0 gets a quarter of that,
        ' 1.25.
        A = ((A * 256.0F) + B) / 100.0F
        OA0 = A / 4.0F
        OA1 = Format(A, " ##0.00")
        OA2 = "gm/sec"
        OA3 = "Air Flow --------------- "
        Return OA1

    End Function

    '
    '--- Obtains the Air Flow in Grams per Second ---
    '--- Use the air flow and the vehicle speed to calculate the ---
    '--- Miles Per Gallon (Gas mileage of the vehicle.) ---

    Function get_mpg() As String

        Dim lambda As Double
        Dim air_flow As Double
        Dim vehicle_speed As Single
        Dim trip_Fuel_per_mile As Double
        Dim s As String

        ' get_air_flow and get_speed each overwrite OA0 to OA3, so their results are copied out of
        ' OA1 at once. The label and unit are set again below.
        OA1 = get_air_flow()
        air_flow = CSng(OA1)
        OA1 = get_speed(1)
        ' Speed comes in KPH or MPH as units selects, so the ratio below uses that unit. The +
        ' 0.001 in the ratio keeps zero air flow from dividing by zero.
        vehicle_speed = OA1

        ' compute miles per gallon

        trip_Fuel_per_mile = vehicle_speed / ((air_flow + 0.001) * 0.0642)

        ' In the metric branch a zero speed makes the divisor 0.001, giving 100000, which the cap
        ' below cuts to 99.
        If units Then
            '-- the air flow is used to calculate the fuel consumption ---
            ' very generic formula using air flow is used to calculate fuel
            ' per mile or vice vera

            trip_Fuel_per_mile = (100 / ((trip_Fuel_per_mile / 3.76 * 0.61) + 0.001))

            If trip_Fuel_per_mile > 99.0 Then
                trip_Fuel_per_mile = 99.0
            End If

            'see if WideBand Air Fuel Ratio Sensor is installed
            ' if it is installed then mleage calculation takes it into
            ' account in case the sensor determines that the fuel mixture ratio is too rich or too lean
            If Mid(AF_pid, 1, 1) = "2" Then
                ' The first character of AF_pid chooses how lambda is applied here: "2" divides,
                ' "3" divides and adds 0.01, and any other value leaves the figure unchanged.
                lambda = get_O2_WR_lambda(strMode, AF_pid)
                trip_Fuel_per_mile /= lambda
            End If

            If Mid(AF_pid, 1, 1) = "3" Then
                lambda = get_O2_WR_lambda(strMode, AF_pid)
                trip_Fuel_per_mile = trip_Fuel_per_mile / lambda + 0.01
            End If

            s = Str(trip_Fuel_per_mile)
            ' Left keeps 5 characters and Str puts a space before positive numbers, so the value
            ' is cut, not rounded: 93.45 becomes " 93.4".
            OA1 = Microsoft.VisualBasic.Left(s, 5)
            OA2 = "L/100K"
            OA3 = "Fuel Consumption ---- "
        Else
            ' see if there is a Wide Band Fuel Ratio installed and if so use
            ' that sensor value.
            If Mid(AF_pid, 1, 1) = "2" Then
                lambda = get_O2_WR_lambda(strMode, AF_pid)
                trip_Fuel_per_mile *= lambda
            End If

            If Mid(AF_pid, 1, 1) = "3" Then
                lambda = get_O2_WR_lambda(strMode, AF_pid)
                trip_Fuel_per_mile *= lambda
            End If


            s = Str(trip_Fuel_per_mile)
            OA1 = Microsoft.VisualBasic.Left(s, 5)
            OA2 = "MPG"
            OA3 = "Gas Mileage --------- "
        End If

        get_mpg = OA1
        ' OA0 is parsed back from this cut text, not from the full result.
        OA0 = CSng(OA1)

    End Function

    '
    ' --- Computes Throttle Position Down as a Percent in Mode 01, PID 11 ---

    Function get_TPS() As String

        Dim A As Double
        Dim strMSG, data, myMode As String

        myMode = "0" + Mid(Str(6 + intMode2_offset), 2, 1)
        strMSG = get_ecu_PID(strMode, "11", myMode)
        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        OA0 = A

        '
        '---  The value represents the percent of throttle butterfly being pressed down
        '---  0 represents the idle position and 100 represents the throttle being pressed all the way down  ---
        '---    TPS Percent = (A x 100) / 255 --- A is the hex value received  ---

        A = A * 0.39215686274509803
        ' The factor above is 100 / 255, so A = 255 gives 100.0 and A = 128 gives 50.2.
        OA1 = Format(A, " ##0.0")
        OA2 = "%"
        OA3 = "Throttle Position ------ "
        Return OA1

    End Function

    '
    '--- Check Commanded Secondary Air Status Mode 01 PID 12 ---
    '------------------------------------------------------------------------------
    '1 = Upstream Mode
    '2 = Donwstream Mode or Catalyzer
    '4 = Atmosphere Mode
    '------------------------------------------------------------------------------

    Sub get_cmd_sec_air_stat()

        Dim data As String
        ' This local OA1 hides the shared OA1, so this Sub leaves that field unchanged.
        Dim OA1 As Integer
        data = get_ecu_PID("01", "12", "06")
        data = Mid(data, 12, 2)
        OA1 = conv_hex(data)
        textECU.Text = textECU.Text + "Cmd Sec. Air Status ---- " & Str(OA1)
        textECU.Text = textECU.Text + vbCrLf

    End Sub

    '
    '--- Displays the number of O2 Sensors.
    '
    Sub get_O2_loc()

        Dim NUM_O2s As Integer

        getO2s(NUM_O2s)
        textECU.Text = textECU.Text + "# of O2 Sensors -------- " & Str(NUM_O2s)
        textECU.Text = textECU.Text + vbCrLf

    End Sub

    '
    '--- Get Value of HO2 Sensor B1S1 (Bank 1 Sensor 1), Mode 01 PID 14 ---

    Function get_O2b1s1() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "14", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)

        OA0 = A
        ' Each step is 5 mV: A = 90 gives 0.45 volts.
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor1 Val --------- "
        Return OA1

    End Function

    '
    '--- Get value of HO2S Sensor B1S2 (Bank 1 Sesnor 2), Mode 01 PID 15 ---

    Function get_O2b1s2() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "15", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor2 Val --------- "
        Return OA1

    End Function

    '
    '--- Get value of HO2 Sensor B1S3 (Bank 1 Sensor 3, Mode 01 PID 16 ---

    Function get_O2b1s3() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "16", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor3 Val ---------- "
        Return OA1

    End Function

    '
    '--- Get value of HO2 Sensor B1S4 (Bank 1 Sensor 4), Mode 01 PID 17 ---

    Function get_O2b1s4() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "17", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        ' Here OA0 holds the voltage, not the raw byte as in the other O2 getters.
        OA0 = VOLTAGE
        OA2 = " Volts"
        OA3 = "O2 Sensor4 Val ---------- "
        Return OA1

    End Function

    '
    '--- Get value of HO2 Sensor B2S1 (Bank 2 Sensor 1, Mode 01 PID 18 ---

    Function get_O2b2s1() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "18", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor1b Val --------- "
        Return OA1

    End Function

    '
    '--- Get Value of HO2S B2S2 (Bank 2 Sensor 2) Mode 01 PID 19 ---

    Function get_O2b2s2() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "19", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor2b Val --------- "
        Return OA1

    End Function

    '
    '--- Returns value of Oxygen Sensor B2S3 (Bank 2 Sensor 3), Mode 01 PID 1A ---

    Function get_O2b2s3() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "1A", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor3b Val --------- "
        Return OA1

    End Function

    '
    '--- Returns value of Oxygen Sensor B2S4 (Bank 2 Sensor 4), Mode 01 PID 1B ---

    Function get_O2b2s4() As String

        Dim data As String
        Dim A, VOLTAGE As Single

        data = get_ecu_PID("01", "1B", "06")
        data = Mid(data, 12, 2)
        A = conv_hex(data)
        OA0 = A
        VOLTAGE = A / 200.0F

        OA1 = Format(VOLTAGE, " 0.00")
        OA2 = " Volts"
        OA3 = "O2 Sensor4b Val --------- "
        Return OA1

    End Function

    '
    '--- Displays the OBD standard of the vehicle. ---


    Sub get_OBD()

        textECU.Text = textECU.Text + "OBDII"

        textECU.Text = textECU.Text + vbCrLf

    End Sub

    '
    '--- Returns the number of seconds run by the engine since the last engine start. ---
    '--- Mode 01 PID 1F
    Function get_Time_Since_Engine_Start(ByRef mode As Integer) As String
        Dim A, B As Single
        Dim strMSG, data As String
        Dim myMode As String

        ' Two decimal digits from a base of 9: offset 0 gives "09", a freeze frame's offset 1 "10".
        myMode = Format(9 + intMode2_offset, "00")
        strMSG = get_ecu_PID(strMode, "1F", myMode)

        data = Mid(strMSG, 12 + (intMode2_offset * 2), 2)
        A = conv_hex(data)
        data = Mid(strMSG, 14 + (intMode2_offset * 2), 2)
        B = conv_hex(data)
        ' Example: A = 1 and B = 44 give 256 + 44 = 300 seconds. Str puts a space before the
        ' number.
        A = (A * 256.0F) + B
        OA0 = A

        OA1 = Str(A)
        OA2 = "Sec."
        OA3 = "Seconds Since Start ----- "

        Return OA1

    End Function

    Sub getPIDs40(ByRef b As Object)

        Dim b1, b2, b3, b4, i As Integer
        Dim strMSG, data As String
        Dim Scan As String
        Dim Connected As Boolean

        Scan = " "
1000:   wait_sync(textECU.Text)
        ' The GoTo at the V check jumps back to label 1000 above. When the ECU keeps replying
        ' without a leading V, this bQuit test after each wait_sync is the only way out of that
        ' loop.
        If bQuit Then Exit Sub
        i = OBDoutput("01")
        i = OBDoutput("40")
        i = OBDoutput("09")
        strMSG = ""
        ' With a serial link, whatever the port has already buffered is dropped before get_scan_in
        ' reads the reply.
        If Serial Then
            COMX.DiscardInBuffer()
        Else
            Scan = Scan + OBDinput(textECU.Text)
        End If
        strMSG = get_scan_in(20)
        ' A reply whose second character is "S" sets Connected to True, and then none of the
        ' parsing below runs. Every other reply is treated as not connected and is parsed for PID
        ' data.
        If Mid(strMSG, 2, 1) = "S" Then
            Text1.Text = "ECU Connected"
            Text1.BackColor = ColorTranslator.FromOle(RGB(255, 0, 0))
            Connected = True
        Else
            Text1.Text = "ECU Connected"
            Text1.BackColor = ColorTranslator.FromOle(RGB(0, 255, 0))
            Connected = False
        End If
        'Error message
        If Not Connected Then

            'OBD-II data is not supported
            If Mid(strMSG, 6, 2) = "D0" Then
                textECU.Text = "The ECU communicating does not support OBD-II data, you can read/clear it's trouble codes or Click 'Change ECU' "
                Exit Sub
            Else  'PIDs are received from ECU
                'skip one leading character before the pid data, otherwise ask the ECU again
                If Not Mid(strMSG, 1, 1) = "V" Then
                    strMSG = strMSG.Substring(1, strMSG.Length - 1)
                    ' Only one leading character is dropped. If the reply still does not start
                    ' with V, the whole request is sent again from label 1000.
                    If Not Mid(strMSG, 1, 1) = "V" Then GoTo 1000
                End If
                '----- Mode 01 PID 40 supported PID bytes -------
                data = Mid(strMSG, 12, 2)
                b1 = conv_hex(data)
                data = Mid(strMSG, 14, 2)
                b2 = conv_hex(data)
                data = Mid(strMSG, 16, 2)
                b3 = conv_hex(data)
                data = Mid(strMSG, 18, 2)
                b4 = conv_hex(data)
                ' PID_count is passed ByRef and grows by one for each supported PID the two
                ' routines list.
                find40PID1(b1, PID_count)
                find40PID2(b2, PID_count)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Tests the bits of b from the highest down, subtracting each power of two once it is found.
    ''' Bit 7 (128) is PID 41 and is skipped; bits 6 to 0 map to PIDs 42 to 48. Example: b = 193
    ''' (0xC1) drops 128, lists PID 42 for the 64, leaves 1 and lists PID 48. b is ByRef, so the
    ''' caller's byte ends as 0 or 1.
    ''' </summary>
    Sub find40PID1(ByRef b As Integer, ByRef pd As Integer)
        'finds the PIDs from the b byte

        If b > 127 Then
            b = b - 128 'skips PID 41

        End If
        ' Each getter must run before OA3 is read, because the getter sets OA1, OA2 and OA3.
        ' PID_ARRAY, List1 and CheckedPIDBox1 each gain one entry per PID, in the same order.
        If b > 63 Then
            OA1 = get_control_module_voltage(1)
            PID_ARRAY(pd) = &H42
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 64
        End If
        If b > 31 Then
            OA1 = get_absolute_load_value(1)
            PID_ARRAY(pd) = &H43
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 32
        End If
        If b > 15 Then
            OA1 = get_commanded_equiv_ratio(1)
            PID_ARRAY(pd) = &H44
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 16
        End If
        If b > 7 Then
            OA1 = get_relative_throttle_position(1)
            PID_ARRAY(pd) = &H45
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 8
        End If
        If b > 3 Then
            OA1 = get_ambient_air_temp(1)
            PID_ARRAY(pd) = &H46
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 4
        End If
        If b > 1 Then
            OA1 = get_absolute_throttle_positionB(1)
            PID_ARRAY(pd) = &H47
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
            b = b - 2
        End If
        If b > 0 Then
            OA1 = get_absolute_throttle_positionC(1)
            PID_ARRAY(pd) = &H48
            List1.Items.Add(OA3 & OA1 & OA2)
            CheckedPIDBox1.Items.Add(OA3)
            pd = (pd + 1)
        End If
    End Sub

End Class
