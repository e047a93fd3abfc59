Imports System.Data.SqlClient

''' <summary>
''' UI class To edit the calculation settings
''' </summary>
''' <remarks></remarks>
Partial Public Class DTCalc
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Definition of an "array" of individual data calculations
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure My_Types
        Public strDescription As String                     'Full description of the calculation
        Public strDescriptionShort As String                'Abreviated description of the calculations used on output column and report headers
        Public strUnits As String                           'Units string of the calculation
        Public blnIsEnabled As Boolean                      'enable status of a calculation
        Public blnIsLethality As Boolean                    'Property is "True" if calculation is in lethality units 
        Public blnHasFinalValue As Boolean                  'Property is "True" when the output of the calculation "array" is one number
        Public blnShowOutputCols As Boolean                 'Property is "True" to display the calculation result in an output column
        Public blnOutputReplacesInputCol As Boolean         'Property is "True" to indicate that the calculation result should overwite a temperature column
        Public intInputArrayCols As Integer                 'Property is the number of columns in the passed input array
        Public intOutputArrayCols As Integer                'Property is the number of extra "Output Colums" added by the calculation
        Public intDataTypeCol1 As Integer                   'Property defines the 1st input data column type
        Public intDataTypeCol2 As Integer                   'Property defines the 2nd input data column type
        Public strSettings As String                        'String used to store calculation settings in the database
        Public sngValSettings() As Single                   'Array of single values used in the calculation
        Public strReportComment As String                   'A comment on the type of calculations used in this run of the calculation
        Public strRefColName As String                      'The name of a 2nd data column used as a reference in the current calculation 
        Public blnSummaryIsValid As Boolean                 'Property is "True" if the calculation result is valid to be displayed in the summary results
        Public sngRefVal As Single                          'a single value used as a value in conjunction with other values in the calculation
        Public intOutputDataType As Integer                 'The output data type of the calculation
        Public blnDescriptAddUnit As Boolean                'Property is "True" to add the units description of the calculation to the calculation column header
        Public blnRequiresRefVal As Boolean                 'Property is "True" if calculation requires a reference value
        Public blnRequiresRefColumns As Boolean             'Property is "True" if calculation requires a fixed number of referece columns
        Public intRefValCols As Integer                     'Property is the number of reference value columns required by a calculation
        Public blnOperatesOnlyOnRefVal As Boolean           'Property is "True" if the calculation only operates on the reference value columns
        Public blnHasFixedOutPutCols As Boolean             'Property is "True" if the calculation returns a fixed number of output columns 
        Public intFixedOutPutColsNumber As Integer          'Property is the number of fixed output column required by the calculation
        Public intDataTypeRef1 As Integer                   'Property defines the 1st reference data column type
        Public intDataTypeRef2 As Integer                   'Property defines the 2nd reference data column type
        Public intDataTypeRef3 As Integer                   'Property defines the 3rd reference data column type
        Public intDataTypeFixedOutput1 As Integer           'Property defines the 1st fixed output data columntype
        Public intDataTypeFixedOutput2 As Integer           'Property defines the 2nd fixed output data columntype
        Public intDataTypeFixedOutput3 As Integer           'Property defines the 3rd fixed output data columntype
        Public blnSkipPreUnitsRevert As Boolean             'Property gets set "True" if the "conversion from calculated to Base Units" original is supposed to be skiped
        Public blnSkipFinalUnitsConvert As Boolean          'Property gets set "True" if the "convert calculated units to units of origin" is supposed to be skiped
        Public blnSkipTempUnitsOffset As Boolean            'Property gets set "True" if the the Delta Tames is not supposed to be subtracted
        Public blnCalcIsVisible As Boolean                  'Property is "True" if the calculation is available in the current package

        ''' <summary>
        ''' Gives sngValSettings seven zeroed slots, 0 to 6, which ParseSettings and the
        ''' calculations index. It does not reset the flags.
        ''' </summary>
        Public Sub InitAll()
            ReDim sngValSettings(6)
            For FC As Integer = 0 To 6
                sngValSettings(FC) = 0.0!
            Next FC
            sngRefVal = 0.0!
            strReportComment = ""
            strRefColName = ""
        End Sub

    End Structure

    ''' <summary>
    ''' Indexed by calculation type 0 to NumOfCalcs. After axInitialize it holds 16 entries.
    ''' </summary>
    Public CalcTypes() As My_Types                          'Array of all calculations
    Public FinalValue As Single                             'Final value of the last calculated array
    Public strUnitOfMeasure As String                       'Unit string of the last calculated array
    Public TypeOrEnabledChanged As Boolean                  'Calculation types have changed in calculators
    Public sngValMinimum As Single                          'Minimum value of the last calculated single output array
    Public sngValMaximum As Single                          'maximum value of the last calculated single output array
    Public sngValAverage As Single                          'Average value of the last calculated single output array
    Public dtMinimumAt As DateTime                          'Time the minimum vale occured
    Public dtMaximumAt As DateTime                          'Time the maximum value occured
    Public blnOutputUnitEqualsInputUnit As Boolean          'Set "True" by the calculation if the output units desciption equals the input units description
    Public blnUseSciNot As Boolean                          'Property is "True" to display the calculation result in scientific notation
    'Input Array of last calculation 
    Public dtDate() As DateTime                             'Array of passed dates
    ''' <summary>
    ''' sngVal, sngVal2 and sngOutVal are indexed by the rows of dtDate and must be at least as
    ''' long.
    ''' </summary>
    Public sngVal() As Single                               'Array of passed data
    Public sngVal2() As Single                              'Array of passed additional data
    Public sngOutVal() As Single                            'Array of outgoing data
    Public Event ConfigComplete(ByVal CalcType As Integer)  'Event raised if the calculation has completed editing

    'Output Array of last calculation
    Public sngRefVal1() As Single                           'Array of passed reference data - 1st Column
    Public sngRefVal2() As Single                           'Array of passed reference data - 2nd Column
    Public sngRefVal3() As Single                           'Array of passed reference data - 3rd Column
    Public strFixedOutPutColName() As String                'Array of passed reference data column names
    Private CurrentCalcType As Integer                      'Property holds the current Calculation .
    Private sngL_TX As Single                               'Temperature setpoint for the lethality value
    Private sngL_Thresh As Single                           'Temperature lower limit for the lethality value
    Private sngL_Z As Single                                'Temperature gradition
    Private sngL_TimeBase As Single                         'Timebase selection for lethality calculations
    Private SetPoints() As String                           'Array of single calculation settings values
    Private blnDisplayDegF As Boolean = False               'Property is "True" to display data in °F
    Private dblTimeLastInquire As Long                      'Property holds the last "MS" Timer value. 
    ''' <summary>
    ''' This is the upper index, not a count. ReDim CalcTypes(15) gives 16 entries, and the
    ''' "NumOfCalcs &gt; n" guards decide which of them get definitions.
    ''' </summary>
    Private NumOfCalcs As Integer = 15                      'total number of calculations

    'SQL connection used to update the database
    Private strTranslateCalculation As String
    Private DTCalcSetupConnect As SqlConnection

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Function start the calculation type selected by the driver v 2.0
    ''' </summary>
    ''' <param name="CalcType">Integer used to select calculation</param>
    ''' <returns>Integer return code</returns>
    ''' <remarks></remarks>
    Public Function axExecuteCalc(ByVal CalcType As Integer) As Integer
        ' Any runtime error in this function, or in a called calculation without its own handler,
        ' jumps to L2 and returns 1 (failed).
        On Error GoTo L2
        Dim RetVal As Integer = 0
        'Init common outgoing variable
        sngValAverage = Single.NaN
        sngValMaximum = Single.NaN
        sngValMinimum = Single.NaN
        dtMaximumAt = #1/1/2006#
        dtMinimumAt = #1/1/2006#
        ' A CalcType outside 0 to 15 runs no calculation, leaves RetVal at 0 and still computes
        ' statistics on sngVal.
        Select Case CalcType
            Case 0 To 4
                RetVal = CalcLethality(CalcType)
            Case 5
                RetVal = CalcMKT()
            Case 6
                RetVal = CalcDewPoint()
            Case 7
                RetVal = CalcSteamTemp()
            Case 8
                RetVal = CalcTempSetpointDeviation()
            Case 9
                RetVal = CalcTempLoggerDifference()
            Case 10
                RetVal = CalcDifferentialPressure()
            Case 11
                RetVal = CalcGuagePressure()
            Case 12
                RetVal = CalcSteamPressure()
            Case 13
                RetVal = CalcSteamSaturationPercent()
            Case 14, 15
                RetVal = CalcConveyorSpeed(CalcType)
        End Select

        'Do we have a valid result
        If RetVal = 0 Then
            'check that output has data and matches with input
            If sngVal.Count = dtDate.Count Then
                'if the result of calculation is an array, calculate Min/Max etc.

                Dim FC As Integer                   'Outgoing data counter
                Dim NumVals As Integer = 0          'Number of valid data values in the Output array
                ' Summed in Double so that long runs of Single values keep their precision.
                Dim SumVals As Double = 0           'Holds the sum of valid output array values
                ' Minimum, maximum and average are taken from sngVal, the input array, not from
                ' sngOutVal. NaN rows are skipped. For values 10, NaN, 20 the average is 15.
                For FC = 0 To dtDate.Count - 1

                    If Not Single.IsNaN(sngVal(FC)) Then
                        NumVals += 1                    'Add one to good values
                        If NumVals = 1 Then
                            sngValMinimum = sngVal(FC)  'Set initial min and max values
                            sngValMaximum = sngVal(FC)
                            dtMinimumAt = dtDate(FC)
                            dtMaximumAt = dtDate(FC)
                        Else
                            ' Strict comparisons keep the time of the earliest occurrence when the
                            ' same minimum or maximum appears again.
                            If sngValMinimum > sngVal(FC) Then
                                sngValMinimum = sngVal(FC)
                                dtMinimumAt = dtDate(FC)
                            End If
                            If sngValMaximum < sngVal(FC) Then
                                sngValMaximum = sngVal(FC)
                                dtMaximumAt = dtDate(FC)
                            End If
                        End If
                        SumVals += sngVal(FC)           'Add current value to total.
                    End If

                Next FC

                ' If every row is NaN, the average stays NaN, minimum and maximum keep the NaN set
                ' above, and both times keep the 1/1/2006 marker.
                If NumVals > 0 Then
                    sngValAverage = SumVals / NumVals
                Else
                    sngValAverage = Single.NaN
                End If
            End If
        End If
L2:
        If Err.Number <> 0 Then RetVal = 1
        Return RetVal
    End Function

    ''' <summary>
    ''' Function to calculate the most recent lethality value in realtime
    ''' </summary>
    ''' <param name="sngTempVal">Single used to pass the most recent temperature reading</param>
    ''' <param name="sngLastLethalityValue">Single used to pass the single value of the last lethality reading</param>
    ''' <param name="intIntervalSeconds">Integer value holding the interval in seconds</param>
    ''' <returns>Function returns a single value with the most recent lethality value</returns>
    ''' <remarks></remarks>
    Public Function LethalityUpdate(ByVal sngTempVal As Single, ByVal sngLastLethalityValue As Single, ByVal intIntervalSeconds As Integer) As Single
        ' Adds one interval to a running lethality using the Tx, Z, threshold and timebase left by
        ' the last CalcLethality, axConfigureType or Z edit. Before any of these run, the settings
        ' are zero. With Tx 121.1, Z 10, a reading of 131.1, a 60 s interval and timebase 60, it
        ' adds 10.
        Dim X As Single

        If sngTempVal >= sngL_Thresh Then
            'Calculate lethality
            X = 10 ^ ((sngTempVal - sngL_TX) / sngL_Z)
            X = X * intIntervalSeconds / sngL_TimeBase
        Else
            'temperature is below threshold
            X = 0
        End If

        'return sum of previous value and the one calculated.
        Return sngLastLethalityValue + X

    End Function

    ''' <summary>
    ''' Calculates the lethality of Fo, Pu, CV, Ao and FH values
    ''' </summary>
    ''' <param name="CalcType">Integer used to select the lethality calculation format</param>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcLethality(ByVal CalcType As Integer) As Integer
        ' Types 0 to 4 share this routine. Slot 0 is Tx, 1 is Z, 2 is the threshold, 3 is the
        ' timebase in seconds (1 or 60), 4 is the scientific-notation flag and 5 is the
        ' trapezoidal flag. Values are in °C.
        Dim RetVal As Integer = 1                  'holds the calculations return status
        Dim X As Single                         'Holds the calculated Lethality value
        Dim c As Integer                        'Holds the loop counter.
        Dim PrevTime As DateTime                'Holds most recent time
        Dim MS As Single                        'Holds the seconds between the two points
        Dim TP As Single                        'Holds the temperature factor of the last row above threshold
        Dim TPP As Single                       'Holds the lethality that the current row adds

        sngL_TX = CalcTypes(CalcType).sngValSettings(0)             'Set Tx 
        sngL_Z = CalcTypes(CalcType).sngValSettings(1)              'Set temperature gradation
        sngL_Thresh = CalcTypes(CalcType).sngValSettings(2)         'Set threshold temperature
        sngL_TimeBase = CalcTypes(CalcType).sngValSettings(3)       'Set timebase 1 second or 1 minute
        blnUseSciNot = CalcTypes(CalcType).sngValSettings(4) <> 0   'Set or Reset the use of scientific notation
        Dim UseTrapezoidal As Boolean = False                       'Default to the more efficient, simpler calculation.
        If CalcTypes(CalcType).sngValSettings(5) = 1 Then           'Set or Reset the use the trapezoidal method 
            UseTrapezoidal = True
        End If

        TPP = 0.0!
        ' Row 0 contributes nothing and only sets the start time. PrevTime moves only on rows
        ' whose reading is not NaN, so a run of NaN rows is folded into the interval of the next
        ' valid row. CalcLethality needs at least one row, and sngVal, sngVal2 and sngOutVal must
        ' be at least as long as dtDate.
        PrevTime = dtDate(0)                                        'Get the first reading date 
        FinalValue = 0.0!                                           'Lethality is referenced to the beginning...
        sngOutVal(0) = 0.0!                                         'So initial value is always zero.
        For c = 1 To dtDate.Count - 1                         'CV does not start deltaT from temperature setpoint

            If Not Single.IsNaN(sngVal(c)) Then

                ' The interval is measured only for rows at or above threshold. Valid rows below
                ' threshold still move PrevTime, so the time spent below threshold is never
                ' credited to the next hot row.
                If sngVal(c) >= sngL_Thresh Then                    'Current temperture is above threshold
                    MS = DateDiff(DateInterval.Second, PrevTime, dtDate(c))                     'Get the difference between the two times
                    ' Each row adds 10^((T - Tx) / Z) scaled by its interval. With Fo defaults Tx
                    ' 121.1 and Z 10, a 60 s interval and timebase 60, a reading of 121.1 adds
                    ' 1.0, 131.1 adds 10 and 111.1 adds 0.1.
                    X = 10 ^ ((sngVal(c) - sngL_TX) / sngL_Z)                                   'Calculate the temperature factor
                    X = X * MS / sngL_TimeBase                                                  'Refer the temperature factor to the correct time base
                    ' The trapezoidal branch adds the mean of this row's factor and the previous
                    ' one. For example, a previous factor of 1.0 and a current factor of 2.0 add
                    ' 1.5. TP is zeroed on rows below threshold, so the first row back above
                    ' threshold adds only half its factor. At c = 1 the full factor is used. NaN
                    ' rows leave TP unchanged.
                    If UseTrapezoidal = True Then                                               'Use the trapezoidal method
                        If c = 1 Then
                            TPP = X
                        Else
                            TPP = (TP + X) / 2                                                  'Calculate the average Tp value
                        End If
                        TP = X
                    Else                                                                        'use the single sided method                
                        TPP = X
                    End If

                Else                                                                            'temperature is below threshold
                    TPP = 0
                    TP = 0
                End If

                FinalValue += TPP                                                               'Add the new temperature factor to the current lethality.
                PrevTime = dtDate(c)                                                            'Set most recent time to current time.
            End If
            'Abort calculation if flag is set
            If sngVal2(c) = -1 Then FinalValue = 0     'Abort Calculation

            ' Each row stores the running total, so sngOutVal is a cumulative curve whose last
            ' entry equals FinalValue. A -1 in sngVal2 at a row resets the total to zero at that
            ' row, and later rows add to it again from zero.
            sngOutVal(c) = FinalValue                                                       'If lethality is to be plotted, move calulated value to plot
        Next c

        'Set "OK" return code
        'calculate other variables
        'Range and average are not available when operating in realtime...so leave the standard NULL values from init.
        TypeOrEnabledChanged = False                                            'unit or type or enabledChanged.
        strUnitOfMeasure = CalcTypes(CalcType).strUnits                         'Set the units in use 
        blnOutputUnitEqualsInputUnit = False
        RetVal = 0                                                                 ' OK

        Return RetVal                                                              'Return the return code
    End Function

    ''' <summary>
    ''' Calculates the Mean Kinetic Temperature
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcMKT() As Integer
        ' Setting 0 is the activation energy in kJ/mol and setting 1 is the lower limit in Kelvin.
        ' R is 0.0083144 kJ/(mol·K), so the units cancel against dH in kJ/mol. Rows dated on or
        ' before 1/1/2006, NaN rows and rows whose Kelvin value is below TZERO are skipped.
        Dim RetVal As Integer = 1
        'Set temp fields
        Dim DH As Single = CalcTypes(5).sngValSettings(0)
        ' dH is negated so every exponent is negative. Because both dH and the log of the mean are
        ' then negative, their ratio is a positive Kelvin temperature.
        DH = -1 * DH
        Dim TZERO As Single = CalcTypes(5).sngValSettings(1)
        Dim Y As Double
        Dim YSum As Double
        Dim TPLUS, TSUM As Single
        Dim R As Single = 0.0083144
        Dim c As Integer

        TSUM = 0
        For c = 0 To dtDate.Count - 1
            If dtDate(c) > #1/1/2006# Then
                If Not Single.IsNaN(sngVal(c)) Then
                    ' The same 273 offset is added here and subtracted at the end, so the result
                    ' comes back in the input's degree scale. A constant 25 on every row gives
                    ' exactly 25.
                    TPLUS = sngVal(c) + 273
                    If TPLUS >= TZERO Then
                        TSUM += 1
                        Y = DH / (R * TPLUS)
                        YSum += Math.Exp(Y)
                    End If
                End If
            End If
        Next c

        ' Mean Kinetic Temp needs to have some values summed
        If TSUM > 1 Then
            YSum /= TSUM
            YSum = Math.Log(YSum)
            FinalValue = DH / R / YSum - 273
            RetVal = 0
            blnOutputUnitEqualsInputUnit = True
        Else
            'result not calculated
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Settings are read from CalcTypes(CalcType), the type passed to axExecuteCalc. The speed uses
    ''' the span from the first row to the last row whose date is later than the first. Setting 0
    ''' is the length and setting 2 selects per minute (0) or per second.
    ''' </summary>
    Private Function CalcConveyorSpeed(ByVal CalcType As Integer) As Integer
        Dim RetVal As Integer = 1
        Dim sngElapsed As Single
        Dim FC As Integer
        Dim OriginDate As DateTime = dtDate(0)
        Dim DestinationDate As DateTime
        FC = dtDate.Count - 1
        ' Walks back from the last row until a date later than the first row's is found. With
        ' several rows that all share one date, FC ends at 0 and the elapsed time is zero.
        Do
            If dtDate(FC) > OriginDate Then
                Exit Do
            End If
            FC -= 1
            If FC = 0 Then Exit Do
        Loop

        'DestinationDate is the most recent measurement time
        DestinationDate = dtDate(FC)
        'sngElapsed is the time difference in seconds from one reading to another
        sngElapsed = DateDiff(DateInterval.Second, OriginDate, DestinationDate)

        ' DateDiff counts whole seconds, so a span under one second gives a speed of 0 instead of
        ' a division by zero.
        If sngElapsed < 1 Then
            FinalValue = 0
        Else
            ' Setting 2 equal to 0 means per minute, so the seconds are converted to minutes. For
            ' example, length 50 over 120 s gives 25 per minute, or about 0.417 per second when
            ' setting 2 is 1.
            If CalcTypes(CalcType).sngValSettings(2) = 0 Then
                sngElapsed /= 60
            End If

            'sngValSettings(0) contains the length of the conveyor
            FinalValue = CalcTypes(CalcType).sngValSettings(0) / sngElapsed
        End If

        ' The function returns 0 whenever it completes, including when the speed is forced to 0.
        RetVal = 0
        blnOutputUnitEqualsInputUnit = False
        Return RetVal

    End Function

    ''' <summary>
    ''' Calculates the temperature from differential pressure measured in psi
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcSteamTemp() As Integer
        Dim RetVal As Integer = 1
        On Error GoTo L0
        Dim X As Single
        Dim c As Integer

        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) Then
                X = sngVal(c)
                ' per ISO 17665-1:2006; section 6.1.2 b
                If X < 1 Then X = 1
                ' The factor converts psi to MPa. Readings below 1 psi are raised to 1 first, so
                ' the log stays finite. For example, 14.696 psi gives 0.101325 MPa and a result of
                ' about 99.97.
                X = X * 0.00689476 'convert PSIa

                ' FinalValue is reused per row and holds the last row's value after the loop. The
                ' return value is 1 only when the error handler is reached.
                FinalValue = 42.677 - 3892.7 / (Math.Log(X) - 9.48654) - 273.27
            Else
                FinalValue = Single.NaN
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculates the steam pressure from the temperature
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcSteamPressure() As Integer
        Dim RetVal As Integer = 1
        On Error GoTo L0
        Dim P0 As Single
        Dim c As Integer
        Dim X As Single

        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) Then
                P0 = sngVal(c)
                ' per ISO 17665-1:2006; section 6.1.2 b
                If P0 < 50 Then P0 = 50
                If P0 > 160 Then P0 = 160
                X = -3892.7 / (P0 + 230.593) + 9.48654
                FinalValue = 145.0377 * Math.Exp(X) 'convert to PSI
                If FinalValue < 0.01 Then FinalValue = 0.01
                If FinalValue > 100 Then FinalValue = 100
                sngOutVal(c) = FinalValue
            Else
                sngOutVal(c) = Single.NaN
            End If
        Next
        Return 0
L0:
        Return RetVal
    End Function

    Private Function CalcSteamSaturationPercent() As Integer
        ' sngVal is the measured pressure in psi and sngRefVal1 the reference temperature, and
        ' both must be as long as dtDate. Setting 1 is the lowest reference temperature in °C and
        ' setting 2 is the cap on the percentage.
        Dim RetVal As Integer = 1
        On Error GoTo L0
        Dim TSteamSaturated As Single
        Dim PSteamSaturated As Single
        Dim c As Integer
        Dim XX As Single

        'set reasonable default limits to Lower temp limit 
        If CalcTypes(13).sngValSettings(2) < 5 Then CalcTypes(13).sngValSettings(2) = 200
        If CalcTypes(13).sngValSettings(1) < 5 Then CalcTypes(13).sngValSettings(1) = 90

        For c = 0 To dtDate.Count - 1
            ' And evaluates both sides, so sngRefVal1 is indexed even when sngVal is NaN.
            If Not Single.IsNaN(sngVal(c)) And Not Single.IsNaN(sngRefVal1(c)) Then
                'are we above or below our limit temp?
                If sngRefVal1(c) < CalcTypes(13).sngValSettings(1) Then
                    'are we under our limit for the %
                    sngOutVal(c) = Single.NaN
                Else
                    ' The saturation pressure in psi for the reference temperature, computed the same
                    ' way as in CalcSteamPressure.
                    TSteamSaturated = sngRefVal1(c)
                    ' per ISO 17665-1:2006; section 6.1.2 b
                    If TSteamSaturated < 50 Then TSteamSaturated = 50
                    If TSteamSaturated > 160 Then TSteamSaturated = 160
                    XX = -3892.7 / (TSteamSaturated + 230.593) + 9.48654
                    PSteamSaturated = 145.0377 * Math.Exp(XX) 'convert to PSI
                    If PSteamSaturated < 0.01 Then PSteamSaturated = 0.01
                    If PSteamSaturated > 100 Then PSteamSaturated = 100
                    ' The measured pressure as a percentage of saturation, floored at 0 and capped
                    ' at setting 2. For example, a reference of 121 gives about 29.72 psi
                    ' saturation, and a measured 27 psi gives about 90.8 %.
                    FinalValue = 100 * sngVal(c) / PSteamSaturated
                    If FinalValue < 0 Then FinalValue = 0
                    If FinalValue > CalcTypes(13).sngValSettings(2) Then FinalValue = CalcTypes(13).sngValSettings(2)
                    sngOutVal(c) = FinalValue
                End If
            Else
                sngOutVal(c) = Single.NaN
            End If
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculates the temperature difference between two temperature input channels
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcTempLoggerDifference() As Integer
        ' Output is input minus reference for each row, for example 121.5 - 121.1 = 0.4. A NaN on
        ' either side gives NaN, and sngRefVal1 must be as long as dtDate. Output columns are
        ' forced on at every run, whatever was saved.
        Dim RetVal As Integer = 1
        CalcTypes(9).blnShowOutputCols = True           'force this to "TRUE"
        On Error GoTo L0
        Dim c As Integer
        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) And Not Single.IsNaN(sngRefVal1(c)) Then
                FinalValue = sngVal(c) - sngRefVal1(c)
            Else
                FinalValue = Single.NaN
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculates the differential pressure between two input pressure channels 
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcDifferentialPressure() As Integer
        ' sngRefVal1 must be as long as dtDate. Unlike types 8, 9 and 11, the saved show-output
        ' flag is left as it is.
        Dim RetVal As Integer = 1
        On Error GoTo L0
        Dim c As Integer
        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) And Not Single.IsNaN(sngRefVal1(c)) Then
                FinalValue = sngVal(c) - sngRefVal1(c)
            Else
                FinalValue = Single.NaN
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculates the temperature difference from a set temperature 
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcTempSetpointDeviation() As Integer
        ' sngRefVal is kept in °C. For example, a reading of 122.0 against the default 121.1 gives
        ' 0.9.
        Dim RetVal As Integer = 1
        CalcTypes(8).blnShowOutputCols = True           'force this to "TRUE"
        On Error GoTo L0
        Dim c As Integer
        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) Then
                FinalValue = sngVal(c) - CalcTypes(8).sngRefVal
            Else
                FinalValue = Single.NaN
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculates the differential pressure measured against an atmospheric pressure reference source 
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcGuagePressure() As Integer
        ' The fixed reference is subtracted from each reading, for example 29.69 - 14.69 = 15.0. A
        ' NaN reference turns every row into NaN.
        Dim RetVal As Integer = 1
        CalcTypes(11).blnShowOutputCols = True           'force this to "TRUE"
        On Error GoTo L0
        Dim c As Integer
        For c = 0 To dtDate.Count - 1
            If Not Single.IsNaN(sngVal(c)) And Not Single.IsNaN(CalcTypes(11).sngRefVal) Then
                FinalValue = sngVal(c) - CalcTypes(11).sngRefVal
            Else
                FinalValue = Single.NaN
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function

    ''' <summary>
    ''' Calculate the Dewpoint of a temperature/RH% input 
    ''' </summary>
    ''' <returns>Integer returns: 0 = All OK  [1 = Failed ` 2 = Invalid DataCols]</returns>
    ''' <remarks></remarks>
    Private Function CalcDewPoint() As Integer
        Dim RetVal As Integer = 1
        On Error GoTo L0
        blnOutputUnitEqualsInputUnit = False        'force this to "FALSE"
        CalcTypes(6).blnShowOutputCols = True       'force this to "TRUE"
        FinalValue = -100.0!                        'Low values for no valid RH% or T
        Dim VPAir As Double                         'Vapor Pressure of Air
        Dim VPAirSat As Double                      'Vapor Pressure of Saturated air
        Dim c As Integer
        For c = 0 To dtDate.Count - 1
            ' -100 marks rows without a usable temperature or humidity.
            FinalValue = -100
            If Not Single.IsNaN(sngVal(c)) Then
                '----------- CALCULATION START ------------

                ' class A formula 
                VPAirSat = 6.11 * (10 ^ ((7.5 * sngVal(c)) / (237.7 + (sngVal(c)))))
                ' sngVal is the temperature in °C and sngVal2 the relative humidity in %. VPAirSat
                ' is the saturation vapour pressure, and VPAir is that pressure scaled by RH /
                ' 100.
                VPAir = (sngVal2(c) * VPAirSat) / 100
                If VPAir > 0 Then
                    ' For example, 20 °C and 50 % give VPAirSat about 23.34, VPAir about 11.67 and
                    ' a dew point about 9.25. An RH of 0 or less, or NaN, fails the VPAir > 0 test
                    ' and leaves -100.
                    FinalValue = (-430.22 + (237.7 * Math.Log(VPAir))) / (-Math.Log(VPAir) + 19.08)

                End If
            End If
            sngOutVal(c) = FinalValue
        Next
        Return 0
L0:
        Return RetVal
    End Function


    ''' <summary>
    ''' Function converts the value pairs in the Settings string into values
    ''' </summary>
    ''' <param name="CalcType"></param>
    ''' <remarks></remarks>
    Private Sub ParseSettings(ByVal CalcType As Integer)
        ' Splits strSettings on "|" into sngValSettings. Only parts 0 to 5 are stored, so a
        ' seven-part string such as the Ao default keeps its first six. Slots with no matching
        ' part keep their current value. An empty part becomes 0 through CSingle.
        Dim c As Integer
        SetPoints = CalcTypes(CalcType).strSettings.Split("|"c)
        If SetPoints.Count > 0 Then
            For c = 0 To SetPoints.Count - 1
                If c < CalcTypes(CalcType).sngValSettings.Count - 1 Then
                    CalcTypes(CalcType).sngValSettings(c) = CSingle(SetPoints(c))
                End If
            Next c
        End If
    End Sub


    ''' <summary>
    ''' Returns 18 strings in the fixed order axSetTranslation reads. The first call copies each
    ''' caption into its Tag, and later calls return that stored caption.
    ''' </summary>
    Public Function axGetTranslateTextArray() As String()
        Dim TA(17) As String


        ' Gives every Tag a string value before the comparisons below.
        If ButAccept.Tag Is Nothing Then ButAccept.Tag = ""
        If butCancel.Tag Is Nothing Then butCancel.Tag = ""
        If lblReport.Tag Is Nothing Then lblReport.Tag = ""
        If lblL_Thresh.Tag Is Nothing Then lblL_Thresh.Tag = ""
        If lblL_Unit.Tag Is Nothing Then lblL_Unit.Tag = ""
        If chkDewPointIncludeInSummary.Tag Is Nothing Then chkDewPointIncludeInSummary.Tag = ""
        If chkFinalOnly.Tag Is Nothing Then chkFinalOnly.Tag = ""
        If chkSteamWithSummary.Tag Is Nothing Then chkSteamWithSummary.Tag = ""
        If chkUseSciNot.Tag Is Nothing Then chkUseSciNot.Tag = ""
        If rbL_TimeBaseMin.Tag Is Nothing Then rbL_TimeBaseMin.Tag = ""
        If rbL_TimeBaseSec.Tag Is Nothing Then rbL_TimeBaseSec.Tag = ""
        If Label4.Tag Is Nothing Then Label4.Tag = ""
        If Label9.Tag Is Nothing Then Label9.Tag = ""
        If lblSteam.Tag Is Nothing Then lblSteam.Tag = ""
        If lblTempDiffDescription.Tag Is Nothing Then lblTempDiffDescription.Tag = ""
        If lblDifferentialPSIDescription.Tag Is Nothing Then lblDifferentialPSIDescription.Tag = ""
        If lblTSetpoint.Tag Is Nothing Then lblTSetpoint.Tag = ""

        If ButAccept.Tag = "" Then ButAccept.Tag = ButAccept.Text
        If butCancel.Tag = "" Then butCancel.Tag = butCancel.Text
        If lblReport.Tag = "" Then lblReport.Tag = lblReport.Text
        If lblL_Thresh.Tag = "" Then lblL_Thresh.Tag = lblL_Thresh.Text
        If lblL_Unit.Tag = "" Then lblL_Unit.Tag = lblL_Unit.Text
        If chkDewPointIncludeInSummary.Tag = "" Then chkDewPointIncludeInSummary.Tag = chkDewPointIncludeInSummary.Text
        If chkFinalOnly.Tag = "" Then chkFinalOnly.Tag = chkFinalOnly.Text
        If chkSteamWithSummary.Tag = "" Then chkSteamWithSummary.Tag = chkSteamWithSummary.Text
        If chkUseSciNot.Tag = "" Then chkUseSciNot.Tag = chkUseSciNot.Text
        If rbL_TimeBaseMin.Tag = "" Then rbL_TimeBaseMin.Tag = rbL_TimeBaseMin.Text
        If rbL_TimeBaseSec.Tag = "" Then rbL_TimeBaseSec.Tag = rbL_TimeBaseSec.Text
        If Label4.Tag = "" Then Label4.Tag = Label4.Text
        If Label9.Tag = "" Then Label9.Tag = Label9.Text
        If lblSteam.Tag = "" Then lblSteam.Tag = lblSteam.Text
        If lblTempDiffDescription.Tag = "" Then lblTempDiffDescription.Tag = lblTempDiffDescription.Text
        If lblDifferentialPSIDescription.Tag = "" Then lblDifferentialPSIDescription.Tag = lblDifferentialPSIDescription.Text
        If lblTSetpoint.Tag = "" Then lblTSetpoint.Tag = lblTSetpoint.Text


        TA(0) = ButAccept.Tag             '"OK"
        TA(1) = butCancel.Tag             '"Cancel"
        TA(2) = lblReport.Tag             '"Report Comment"
        TA(3) = lblL_Thresh.Tag           '"Thershold"
        TA(4) = lblL_Unit.Tag             '"Unit"
        TA(5) = chkDewPointIncludeInSummary.Tag '"Include in Summary"
        TA(6) = chkFinalOnly.Tag          '"Display Final Value Only"
        TA(7) = chkSteamWithSummary.Tag   '"Include in Summary"
        TA(8) = chkUseSciNot.Tag          '"Display in Scientific Notation"
        TA(9) = rbL_TimeBaseMin.Tag       '"1 Minute Timebase"
        TA(10) = rbL_TimeBaseSec.Tag      '"1 Second Timebase"
        TA(11) = Label4.Tag               '"Activation Energy  dH"
        TA(12) = Label9.Tag               '"Temperature Limit"
        TA(13) = lblSteam.Tag             '"The Steam Table Calculator algorithm used is per ISO 17665-1:2006; section 6.1.2 b.   Output is in the selected units."
        TA(14) = lblTempDiffDescription.Tag  '"A Reference Temperature logger must be selected for the calculation result to be displayed."
        TA(15) = lblDifferentialPSIDescription.Tag '"A Reference Pressure logger must be selected for the calculation result to be displayed"
        TA(16) = lblTSetpoint.Tag         '"Setpoint"
        TA(17) = strTranslateCalculation  '"Calculation"
        Return TA

    End Function

    Public Sub axSetTranslation(ByVal TA() As String)
        ' Arrays with fewer than 18 entries are ignored.
        If TA.Count < 18 Then Exit Sub
        ButAccept.Text = TA(0)
        butCancel.Text = TA(1)              '"Cancel"
        lblReport.Text = TA(2)              '"Report Comment"
        lblL_Thresh.Text = TA(3)            '"Thershold"
        lblL_Unit.Text = TA(4)              '"Unit"
        chkDewPointIncludeInSummary.Text = TA(5)    '"Include in Summary"
        chkFinalOnly.Text = TA(6)           '"Display Final Value Only"
        chkSteamWithSummary.Text = TA(7)    '"Include in Summary"
        chkUseSciNot.Text = TA(8)           '"Display in Scientific Notation"
        rbL_TimeBaseMin.Text = TA(9)        '"1 Minute Timebase"
        rbL_TimeBaseSec.Text = TA(10)       '"1 Second Timebase"
        Label4.Text = TA(11)                '"Activation Energy  dH"
        Label9.Text = TA(12)                '"Temperature Limit"
        lblSteam.Text = TA(13)              '"The Steam Table Calculator algorithm used is per ISO 17665-1:2006; section 6.1.2 b.   Output is in the selected units."
        lblTempDiffDescription.Text = TA(14)    '"A Reference Temperature logger must be selected for the calculation result to be displayed."
        lblDifferentialPSIDescription.Text = TA(15)    '"A Reference Pressure logger must be selected for the calculation result to be displayed"
        lblTSetpoint.Text = TA(16)          '"Setpoint"
        strTranslateCalculation = TA(17)    '"Calculation"

        ' These four checkboxes have no slot of their own and reuse the steam checkbox caption.
        chkDiffPRessureInSummary.Text = chkSteamWithSummary.Text
        chkGuagePSIWithSummary.Text = chkSteamWithSummary.Text
        chkTempDiffWithSummary.Text = chkSteamWithSummary.Text
        chkTSetpointSummary.Text = chkSteamWithSummary.Text

    End Sub

    ''' <summary>
    ''' Function for initializing all variables
    ''' </summary>
    ''' <param name="DTCalcSetupConnectReference">Sql connection object reference 
    ''' </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function axInitialize(ByRef DTCalcSetupConnectReference As SqlConnection) As Integer
        ' Must run before any calculation or configuration. Defaults are set first, then each type
        ' is read from the Calculations table or inserted from defaults, and only then are
        ' settings parsed. This order lets database values override the defaults.
        Dim RetVal As Integer = 0
        Dim MyCalc As Integer
        On Error GoTo L0
        ReDim CalcTypes(NumOfCalcs)

        strTranslateCalculation = "Calculation"

        For MyCalc = 0 To NumOfCalcs
            CalcTypes(MyCalc).InitAll()
            CalcTypes(MyCalc).blnRequiresRefVal = False
            CalcTypes(MyCalc).blnRequiresRefColumns = False
            CalcTypes(MyCalc).intRefValCols = 0
            CalcTypes(MyCalc).blnOperatesOnlyOnRefVal = False
            CalcTypes(MyCalc).blnHasFixedOutPutCols = False
            CalcTypes(MyCalc).intFixedOutPutColsNumber = 0
            CalcTypes(MyCalc).sngRefVal = 0.0!
            CalcTypes(MyCalc).strRefColName = ""
            CalcTypes(MyCalc).strReportComment = ""
            ' Every type starts as lethality, and types 5 and above clear the flag in their own
            ' block below.
            CalcTypes(MyCalc).blnIsLethality = True
            CalcTypes(MyCalc).intDataTypeRef1 = 0
            CalcTypes(MyCalc).intDataTypeRef2 = 0
            CalcTypes(MyCalc).intDataTypeRef3 = 0
            CalcTypes(MyCalc).intDataTypeFixedOutput1 = 0
            CalcTypes(MyCalc).intDataTypeFixedOutput2 = 0
            CalcTypes(MyCalc).intDataTypeFixedOutput3 = 0
            CalcTypes(MyCalc).blnSkipPreUnitsRevert = False
            CalcTypes(MyCalc).blnSkipFinalUnitsConvert = False
            CalcTypes(MyCalc).blnSkipTempUnitsOffset = False
            CalcTypes(MyCalc).blnCalcIsVisible = True


        Next

        CalcTypes(0).strDescription = "Lethality"
        CalcTypes(0).strDescriptionShort = "Lethality"
        CalcTypes(0).strUnits = "Fo"
        CalcTypes(0).blnIsEnabled = False
        CalcTypes(0).blnHasFinalValue = True
        CalcTypes(0).intInputArrayCols = 1
        CalcTypes(0).intOutputArrayCols = 1
        CalcTypes(0).intDataTypeCol1 = 1
        CalcTypes(0).intDataTypeCol2 = -1
        ' Tx 121.1, Z 10, threshold 100, timebase 60 s, scientific notation off, trapezoidal off.
        CalcTypes(0).strSettings = "121.1|10|100|60|0|0"
        CalcTypes(0).blnShowOutputCols = False
        CalcTypes(0).blnOutputReplacesInputCol = False
        CalcTypes(0).blnSummaryIsValid = False
        CalcTypes(0).intOutputDataType = -1
        CalcTypes(0).blnDescriptAddUnit = False

        CalcTypes(1).strDescription = "Lethality"
        CalcTypes(1).strDescriptionShort = "Lethality"
        CalcTypes(1).strUnits = "Pu"
        CalcTypes(1).blnIsEnabled = False
        CalcTypes(1).blnHasFinalValue = True
        CalcTypes(1).intInputArrayCols = 1
        CalcTypes(1).intOutputArrayCols = 1
        CalcTypes(1).intDataTypeCol1 = 1
        CalcTypes(1).intDataTypeCol2 = -1
        CalcTypes(1).strSettings = "60|10|37.7|60|0|0"
        CalcTypes(1).blnShowOutputCols = False
        CalcTypes(1).blnOutputReplacesInputCol = False
        CalcTypes(1).blnSummaryIsValid = False
        CalcTypes(1).intOutputDataType = -1
        CalcTypes(1).blnDescriptAddUnit = False

        CalcTypes(2).strDescription = "Lethality"
        CalcTypes(2).strDescriptionShort = "Lethality"
        CalcTypes(2).strUnits = "CV"
        CalcTypes(2).blnIsEnabled = False
        CalcTypes(2).blnHasFinalValue = True
        CalcTypes(2).intInputArrayCols = 1
        CalcTypes(2).intOutputArrayCols = 1
        CalcTypes(2).intDataTypeCol1 = 1
        CalcTypes(2).intDataTypeCol2 = -1
        CalcTypes(2).strSettings = "71.1|10|37.7|60|0|0"
        CalcTypes(2).blnShowOutputCols = False
        CalcTypes(2).blnOutputReplacesInputCol = False
        CalcTypes(2).blnSummaryIsValid = False
        CalcTypes(2).intOutputDataType = -1
        CalcTypes(2).blnDescriptAddUnit = False

        CalcTypes(3).strDescription = "Lethality"
        CalcTypes(3).strDescriptionShort = "Lethality"
        CalcTypes(3).strUnits = "Ao"
        CalcTypes(3).blnIsEnabled = False
        CalcTypes(3).blnHasFinalValue = True
        CalcTypes(3).intInputArrayCols = 1
        CalcTypes(3).intOutputArrayCols = 1
        CalcTypes(3).intDataTypeCol1 = 1
        CalcTypes(3).intDataTypeCol2 = -1
        CalcTypes(3).strSettings = "80|10|65|1|1|0|0"  'TX | Z | Thershold | timebase 1 = 1 second | scientific notation | trapezoidal
        CalcTypes(3).blnShowOutputCols = False
        CalcTypes(3).blnOutputReplacesInputCol = False
        CalcTypes(3).blnSummaryIsValid = False
        CalcTypes(3).intOutputDataType = -1
        CalcTypes(3).blnDescriptAddUnit = False

        CalcTypes(4).strDescription = "Lethality"
        CalcTypes(4).strDescriptionShort = "Lethality"
        CalcTypes(4).strUnits = "FH"
        CalcTypes(4).blnIsEnabled = False
        CalcTypes(4).blnHasFinalValue = True
        CalcTypes(4).intInputArrayCols = 1
        CalcTypes(4).intOutputArrayCols = 1
        CalcTypes(4).intDataTypeCol1 = 1
        CalcTypes(4).intDataTypeCol2 = -1
        CalcTypes(4).strSettings = "135.0|10|100|60|0|0"
        CalcTypes(4).blnShowOutputCols = False
        CalcTypes(4).blnOutputReplacesInputCol = False
        CalcTypes(4).blnSummaryIsValid = False
        CalcTypes(4).intOutputDataType = -1
        CalcTypes(4).blnDescriptAddUnit = False

        CalcTypes(5).strDescription = "Mean Kinetic Temp."
        CalcTypes(5).strDescriptionShort = "MKT"
        CalcTypes(5).strUnits = ""
        CalcTypes(5).blnIsEnabled = False
        CalcTypes(5).blnHasFinalValue = True
        CalcTypes(5).intInputArrayCols = 1
        CalcTypes(5).intOutputArrayCols = 0
        CalcTypes(5).intDataTypeCol1 = 1
        CalcTypes(5).intDataTypeCol2 = -1
        ' dH is 83 kJ/mol and the lower limit is 273 K.
        CalcTypes(5).strSettings = "83|273"
        CalcTypes(5).blnShowOutputCols = False
        CalcTypes(5).blnOutputReplacesInputCol = False
        CalcTypes(5).blnSummaryIsValid = False
        CalcTypes(5).intOutputDataType = 1
        CalcTypes(5).blnDescriptAddUnit = True
        CalcTypes(5).blnIsLethality = False

        CalcTypes(6).strDescription = "Dewpoint"
        CalcTypes(6).strDescriptionShort = "Dew"
        CalcTypes(6).strUnits = ""
        CalcTypes(6).blnIsEnabled = False
        CalcTypes(6).blnHasFinalValue = False
        CalcTypes(6).intInputArrayCols = 2
        CalcTypes(6).intOutputArrayCols = 1
        CalcTypes(6).intDataTypeCol1 = 1
        CalcTypes(6).intDataTypeCol2 = 2
        CalcTypes(6).strSettings = "0|0"
        CalcTypes(6).blnShowOutputCols = True
        CalcTypes(6).blnOutputReplacesInputCol = False
        CalcTypes(6).blnSummaryIsValid = False
        CalcTypes(6).intOutputDataType = 1
        CalcTypes(6).blnDescriptAddUnit = True
        CalcTypes(6).blnIsLethality = False

        CalcTypes(7).strDescription = "Steam Temperature"
        CalcTypes(7).strDescriptionShort = "Steam"
        CalcTypes(7).strUnits = ""
        CalcTypes(7).blnIsEnabled = False
        CalcTypes(7).blnHasFinalValue = False
        CalcTypes(7).intInputArrayCols = 1
        CalcTypes(7).intOutputArrayCols = 1
        CalcTypes(7).intDataTypeCol1 = 3
        CalcTypes(7).intDataTypeCol2 = 0
        CalcTypes(7).strSettings = "0|1"
        CalcTypes(7).blnShowOutputCols = True
        CalcTypes(7).blnOutputReplacesInputCol = False
        CalcTypes(7).blnSummaryIsValid = False
        CalcTypes(7).intOutputDataType = 1
        CalcTypes(7).blnDescriptAddUnit = True
        CalcTypes(7).blnIsLethality = False

        'Set up actual values.........
        If NumOfCalcs > 7 Then
            CalcTypes(8).strDescription = "Temperature Setpoint"
            CalcTypes(8).strDescriptionShort = "Delta T"
            CalcTypes(8).strUnits = "Delta T"
            CalcTypes(8).blnIsEnabled = False
            CalcTypes(8).blnHasFinalValue = False
            CalcTypes(8).intInputArrayCols = 1
            CalcTypes(8).intOutputArrayCols = 1
            CalcTypes(8).intDataTypeCol1 = 1
            CalcTypes(8).intDataTypeCol2 = 0
            CalcTypes(8).strSettings = "0|1"
            CalcTypes(8).blnShowOutputCols = True
            CalcTypes(8).blnOutputReplacesInputCol = False
            CalcTypes(8).blnSummaryIsValid = True
            CalcTypes(8).intOutputDataType = 1
            CalcTypes(8).blnDescriptAddUnit = False
            CalcTypes(8).blnIsLethality = False
            ' Default setpoint in °C. The value read from the Control column replaces it.
            CalcTypes(8).sngRefVal = 121.1
            CalcTypes(8).blnSkipTempUnitsOffset = True
        End If

        If NumOfCalcs > 8 Then
            CalcTypes(9).strDescription = "Temperature Difference"
            CalcTypes(9).strDescriptionShort = "Delta T"
            CalcTypes(9).strUnits = "Delta T"
            CalcTypes(9).blnIsEnabled = False
            CalcTypes(9).blnHasFinalValue = False
            CalcTypes(9).intInputArrayCols = 1
            CalcTypes(9).intOutputArrayCols = 1
            CalcTypes(9).intDataTypeCol1 = 1
            CalcTypes(9).intDataTypeCol2 = 0
            CalcTypes(9).strSettings = "0|1"
            CalcTypes(9).blnShowOutputCols = True
            CalcTypes(9).blnOutputReplacesInputCol = False
            CalcTypes(9).blnSummaryIsValid = False
            CalcTypes(9).intOutputDataType = 1
            CalcTypes(9).blnDescriptAddUnit = False
            CalcTypes(9).blnIsLethality = False
            CalcTypes(9).blnRequiresRefColumns = True
            CalcTypes(9).intRefValCols = 1
            CalcTypes(9).intDataTypeRef1 = 1
            CalcTypes(9).blnSkipTempUnitsOffset = True
        End If

        If NumOfCalcs > 9 Then
            CalcTypes(10).strDescription = "Differential Pressure"
            CalcTypes(10).strDescriptionShort = "Delta P"
            CalcTypes(10).strUnits = "Delta P"
            CalcTypes(10).blnIsEnabled = False
            CalcTypes(10).blnHasFinalValue = False
            CalcTypes(10).intInputArrayCols = 1
            CalcTypes(10).intOutputArrayCols = 1
            CalcTypes(10).intDataTypeCol1 = 3
            CalcTypes(10).intDataTypeCol2 = 0
            CalcTypes(10).strSettings = "0|1"
            CalcTypes(10).blnShowOutputCols = True
            CalcTypes(10).blnOutputReplacesInputCol = False
            CalcTypes(10).blnSummaryIsValid = True
            CalcTypes(10).intOutputDataType = 0
            CalcTypes(10).blnDescriptAddUnit = False
            CalcTypes(10).blnIsLethality = False
            CalcTypes(10).blnRequiresRefColumns = True
            CalcTypes(10).intRefValCols = 1
            CalcTypes(10).intDataTypeRef1 = 3
            CalcTypes(10).intDataTypeRef2 = 0
            CalcTypes(10).intFixedOutPutColsNumber = 0
            CalcTypes(10).intDataTypeFixedOutput1 = 0
            CalcTypes(10).blnOperatesOnlyOnRefVal = False

            'Custom settings for pressure calulations
            CalcTypes(10).blnSkipPreUnitsRevert = True      '      Skip revert
            CalcTypes(10).blnSkipFinalUnitsConvert = True
        End If

        If NumOfCalcs > 10 Then
            CalcTypes(11).strDescription = "Gauge Pressure"
            CalcTypes(11).strDescriptionShort = "Gauge"
            CalcTypes(11).strUnits = "Gauge"
            CalcTypes(11).blnIsEnabled = False
            CalcTypes(11).blnHasFinalValue = False
            CalcTypes(11).intInputArrayCols = 1
            CalcTypes(11).intOutputArrayCols = 1
            CalcTypes(11).intDataTypeCol1 = 3
            CalcTypes(11).intDataTypeCol2 = 0
            CalcTypes(11).strSettings = "0|1"
            CalcTypes(11).blnShowOutputCols = True
            CalcTypes(11).blnOutputReplacesInputCol = False
            CalcTypes(11).blnSummaryIsValid = True
            CalcTypes(11).intOutputDataType = 3
            CalcTypes(11).blnDescriptAddUnit = False
            CalcTypes(11).blnIsLethality = False
            CalcTypes(11).sngRefVal = 14.69

            'Custom settings for pressure calulations
            CalcTypes(11).blnSkipPreUnitsRevert = True      '      Skip revert
            CalcTypes(11).blnSkipFinalUnitsConvert = True
        End If

        If NumOfCalcs > 11 Then
            CalcTypes(12).strDescription = "Steam Pressure"
            CalcTypes(12).strDescriptionShort = "Steam"
            CalcTypes(12).strUnits = ""
            CalcTypes(12).blnIsEnabled = False
            CalcTypes(12).blnHasFinalValue = False
            CalcTypes(12).intInputArrayCols = 1
            CalcTypes(12).intOutputArrayCols = 1
            CalcTypes(12).intDataTypeCol1 = 1
            CalcTypes(12).intDataTypeCol2 = 0
            CalcTypes(12).strSettings = "0|1"
            CalcTypes(12).blnShowOutputCols = True
            CalcTypes(12).blnOutputReplacesInputCol = False
            CalcTypes(12).blnSummaryIsValid = False
            CalcTypes(12).intOutputDataType = 3
            CalcTypes(12).blnDescriptAddUnit = True
            CalcTypes(12).blnIsLethality = False
        End If


        If NumOfCalcs > 12 Then
            'Saturated Steam Percent
            CalcTypes(13).strDescription = "Saturated Steam Percent"
            'Remove outoutcolumns from the description.
            CalcTypes(13).strDescriptionShort = "Sat. %"
            CalcTypes(13).strUnits = "Sat. %"
            CalcTypes(13).blnIsEnabled = False
            CalcTypes(13).blnHasFinalValue = False
            CalcTypes(13).intInputArrayCols = 1
            CalcTypes(13).intOutputArrayCols = 1
            CalcTypes(13).intDataTypeCol1 = 3
            CalcTypes(13).intDataTypeCol2 = 0
            ' Summary off, lowest reference temperature 90, cap 110 %.
            CalcTypes(13).strSettings = "0|90|110"
            CalcTypes(13).blnShowOutputCols = True
            CalcTypes(13).blnOutputReplacesInputCol = False
            CalcTypes(13).blnIsLethality = False
            CalcTypes(13).blnRequiresRefColumns = True
            CalcTypes(13).intRefValCols = 1
            CalcTypes(13).intDataTypeRef1 = 1
            CalcTypes(13).blnSkipFinalUnitsConvert = True
            CalcTypes(13).blnSummaryIsValid = False
            CalcTypes(13).intOutputDataType = 0
            CalcTypes(13).blnDescriptAddUnit = False
            CalcTypes(13).blnIsLethality = False
        End If


        If NumOfCalcs > 14 Then
            ' Both conveyor slots get the same defaults. "50|0|0" means length 50, unit index 0
            ' (Feet) and per minute.
            For ConveyorCalcIDX As Integer = 14 To 15
                CalcTypes(ConveyorCalcIDX).strDescription = "Conveyor Speed"
                CalcTypes(ConveyorCalcIDX).strDescriptionShort = "Speed"
                CalcTypes(ConveyorCalcIDX).strUnits = ""
                CalcTypes(ConveyorCalcIDX).blnIsEnabled = False
                CalcTypes(ConveyorCalcIDX).blnHasFinalValue = True
                CalcTypes(ConveyorCalcIDX).intInputArrayCols = 1
                CalcTypes(ConveyorCalcIDX).intOutputArrayCols = 0
                CalcTypes(ConveyorCalcIDX).intDataTypeCol1 = 1
                CalcTypes(ConveyorCalcIDX).intDataTypeCol2 = -1
                CalcTypes(ConveyorCalcIDX).strSettings = "50|0|0"
                CalcTypes(ConveyorCalcIDX).blnShowOutputCols = False
                CalcTypes(ConveyorCalcIDX).blnOutputReplacesInputCol = False
                CalcTypes(ConveyorCalcIDX).blnSummaryIsValid = False
                CalcTypes(ConveyorCalcIDX).intOutputDataType = -1
                CalcTypes(ConveyorCalcIDX).blnDescriptAddUnit = False
                CalcTypes(ConveyorCalcIDX).blnIsLethality = False
            Next ConveyorCalcIDX
        End If

        FinalValue = -1
        strUnitOfMeasure = ""                     '= not set
        TypeOrEnabledChanged = False
        'Prepare for time inquiry
        dblTimeLastInquire = Timer
        DTCalcSetupConnect = DTCalcSetupConnectReference
        ' If the database read fails, it also returns False, so a new row is inserted for that
        ' type.
        For MyCalc = 0 To NumOfCalcs
            'If there is an SQL Setting available, use it.
            If GetstrSettingsFromCalcsDB(MyCalc) <> True Then
                AddNewCalc(MyCalc)
            End If

            'Parse Settings into single values
            ParseSettings(MyCalc)
        Next

        CalcTypes(5).blnSummaryIsValid = CalcTypes(5).sngValSettings(1) = 1
        ' For types 6 to 13 the summary flag is restored from settings slot 0 equal to 1.
        CalcTypes(6).blnSummaryIsValid = CalcTypes(6).sngValSettings(0) = 1
        CalcTypes(7).blnSummaryIsValid = CalcTypes(7).sngValSettings(0) = 1
        If NumOfCalcs > 7 Then CalcTypes(8).blnSummaryIsValid = CalcTypes(8).sngValSettings(0) = 1
        If NumOfCalcs > 8 Then CalcTypes(9).blnSummaryIsValid = CalcTypes(9).sngValSettings(0) = 1
        If NumOfCalcs > 9 Then CalcTypes(10).blnSummaryIsValid = CalcTypes(10).sngValSettings(0) = 1
        If NumOfCalcs > 10 Then CalcTypes(11).blnSummaryIsValid = CalcTypes(11).sngValSettings(0) = 1
        If NumOfCalcs > 11 Then CalcTypes(12).blnSummaryIsValid = CalcTypes(12).sngValSettings(0) = 1

        'set reasonable default limits to Lower temp limit and Max % Limit
        If NumOfCalcs > 12 Then
            CalcTypes(13).blnSummaryIsValid = CalcTypes(13).sngValSettings(0) = 1
            ' The same "under 5 means unset" rule as in CalcSteamSaturationPercent.
            If CalcTypes(13).sngValSettings(1) < 5 Then CalcTypes(13).sngValSettings(1) = 90
            If CalcTypes(13).sngValSettings(2) < 5 Then CalcTypes(13).sngValSettings(2) = 200

        End If

        'for Conveyor Speed Calculations
        If NumOfCalcs > 14 Then
            ' Tag must not be "INIT" here, or UpdateConveyorUnitsAndCommentFinal returns without
            ' rebuilding the unit strings from the loaded settings.
            Me.Tag = "" ' NOT "INIT"
            UpdateConveyorUnitsAndCommentFinal(14)
            UpdateConveyorUnitsAndCommentFinal(15)
        End If

        Return RetVal
L0:
        Resume Next
        RetVal = 1
        Return RetVal

    End Function

    ''' <summary>
    ''' Triggered when the user clicks the OK button. The checkbox values etc. are incorporated 
    ''' into the result String, and the SQL database is updated
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButAccept.Click

        If CurrentCalcType < 5 Then

            'Harvest control values
            CalcTypes(CurrentCalcType).sngValSettings(0) = CSingle(txtL_TX.Text)
            CalcTypes(CurrentCalcType).sngValSettings(1) = CSingle(txtL_Z.Text)
            CalcTypes(CurrentCalcType).sngValSettings(2) = CSingle(txtL_Thresh.Text)
            If blnDisplayDegF = True Then
                ' Entries are made in display units, but settings are always stored in °C. Z is a
                ' difference, so it is only divided by 1.8 with no 32 offset. For example, Tx 250
                ' °F becomes 121.1 and Z 18 becomes 10.
                CalcTypes(CurrentCalcType).sngValSettings(0) = (CalcTypes(CurrentCalcType).sngValSettings(0) - 32) / 1.8
                CalcTypes(CurrentCalcType).sngValSettings(1) = CalcTypes(CurrentCalcType).sngValSettings(1) / 1.8
                CalcTypes(CurrentCalcType).sngValSettings(2) = (CalcTypes(CurrentCalcType).sngValSettings(2) - 32) / 1.8
            End If
            If rbL_TimeBaseSec.Checked Then
                ' The timebase is the divisor applied to the interval in seconds.
                CalcTypes(CurrentCalcType).sngValSettings(3) = 1                    '=1 second
            Else
                CalcTypes(CurrentCalcType).sngValSettings(3) = 60                   '=1 minute
            End If
            If chkUseSciNot.Checked Then
                CalcTypes(CurrentCalcType).sngValSettings(4) = 1                    '=default
            Else
                CalcTypes(CurrentCalcType).sngValSettings(4) = 0
            End If
            'chk Trapezoidal setting for Lethality Calculations only.
            If chkUseTrapezoidal.Checked Then
                CalcTypes(CurrentCalcType).sngValSettings(5) = 1                    'use the Trapezoidal Average Method
            Else
                CalcTypes(CurrentCalcType).sngValSettings(5) = 0                    'Don't use the Trapezoidal Average method
            End If

            If chkFinalOnly.Checked Then
                CalcTypes(CurrentCalcType).blnShowOutputCols = False
            Else
                CalcTypes(CurrentCalcType).blnShowOutputCols = True
            End If
            CalcTypes(CurrentCalcType).strUnits = txtL_Unit.Text.Trim()
            ' The comment is cut to 200 characters so that "refvalue|comment|flag" fits the
            ' 255-character Control column. It is later split on "|", so a "|" inside the comment
            ' moves the show flag into a different field.
            If txtReportComment.Text.Length > 200 Then
                txtReportComment.Text = txtReportComment.Text.Substring(0, 200)
            End If
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            ' The six fields are written in slot order, for example "121.1|10|100|60|0|0".
            ' ToString follows the current culture and may write a comma, which CSingle turns back
            ' into a point when ParseSettings reads it.
            CalcTypes(CurrentCalcType).strSettings = CalcTypes(CurrentCalcType).sngValSettings(0).ToString().Trim() & "|" & CalcTypes(CurrentCalcType).sngValSettings(1).ToString().Trim() & "|" & CalcTypes(CurrentCalcType).sngValSettings(2).ToString().Trim() & "|" & CalcTypes(CurrentCalcType).sngValSettings(3).ToString().Trim() & "|" & CalcTypes(CurrentCalcType).sngValSettings(4).ToString().Trim() & "|" & CalcTypes(CurrentCalcType).sngValSettings(5).ToString().Trim()
            If CalcTypes(CurrentCalcType).strDescription.Contains(" ") Then
                If CurrentCalcType = 14 Or CurrentCalcType = 15 Then
                    'Leave as "Conveyor Speed 1 or Conveyor Speed 2"
                Else
                    ' This only runs when the description already has a space. "Fo Lethality" with
                    ' units "F0" becomes "F0 Lethality". The conveyor descriptions keep their
                    ' numbers.
                    CalcTypes(CurrentCalcType).strDescription = CalcTypes(CurrentCalcType).strUnits & " " & CalcTypes(CurrentCalcType).strDescription.Split(" "c).ElementAt(1)
                End If
            End If

            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If


        If CurrentCalcType = 5 Then

            'Harvest control values
            CalcTypes(CurrentCalcType).sngValSettings(0) = CSingle(txtMKTAct.Text)
            CalcTypes(CurrentCalcType).sngValSettings(1) = CSingle(txtMKTTLimit.Text)

            CalcTypes(CurrentCalcType).blnShowOutputCols = False

            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            ' MKT settings are saved from the raw text, not from the parsed values.
            CalcTypes(CurrentCalcType).strSettings = txtMKTAct.Text & "|" & txtMKTTLimit.Text
            SavestrSettingstoCalcsDB(CurrentCalcType)

        End If

        If CurrentCalcType = 6 Then  'DEWPOINT
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            If chkDewPointIncludeInSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 7 Then 'Steam from psi 
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkSteamWithSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|0"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|0"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 8 Then 'TEMPERATURE SETPOINT
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkTSetpointSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            ' The setpoint is stored in °C and reaches the database through the Control column,
            ' not Settings.
            CalcTypes(CurrentCalcType).sngRefVal = CSingle(txtTSetpoint.Text.Trim)
            If blnDisplayDegF Then CalcTypes(CurrentCalcType).sngRefVal = (CalcTypes(CurrentCalcType).sngRefVal - 32) / 1.8

            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 9 Then 'Temperature difference
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkTempDiffWithSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 10 Then 'Differential Pressure
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkDiffPRessureInSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 11 Then 'Guage Pressure
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            CalcTypes(CurrentCalcType).sngRefVal = CSingle(txtGaugeRefPSI.Text)
            If chkGuagePSIWithSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|1"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 12 Then 'Steam Pressure
            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkSteamWithSummary.Checked Then
                CalcTypes(CurrentCalcType).strSettings = "1|0"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|0"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 13 Then
            'Saturated Steam Percent

            CalcTypes(CurrentCalcType).blnShowOutputCols = True
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            If chkSatSteamPCntWithSummary.Checked Then
                ' The result looks like "1|90|110": summary flag, low temperature limit, then the
                ' percentage cap.
                CalcTypes(CurrentCalcType).strSettings = "1|"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 1
                CalcTypes(CurrentCalcType).blnSummaryIsValid = True
            Else
                CalcTypes(CurrentCalcType).strSettings = "0|"
                CalcTypes(CurrentCalcType).sngValSettings(0) = 0
                CalcTypes(CurrentCalcType).blnSummaryIsValid = False
            End If
            'The UI may be in °F or °C, but the Database is always in °C
            'The saved temperature must be in °C units

            CalcTypes(CurrentCalcType).sngValSettings(1) = CSingle(txtSatSTeamLowTLim.Text)
            ' A low limit of 194 °F is stored as 90.
            If blnDisplayDegF Then CalcTypes(CurrentCalcType).sngValSettings(1) = (CalcTypes(CurrentCalcType).sngValSettings(1) - 32) / 1.8

            CalcTypes(CurrentCalcType).sngValSettings(2) = CSingle(txtSatSTeamMaxPcntLim.Text)
            CalcTypes(CurrentCalcType).strSettings = CalcTypes(CurrentCalcType).strSettings & CalcTypes(CurrentCalcType).sngValSettings(1).ToString & "|" & CalcTypes(CurrentCalcType).sngValSettings(2).ToString

            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If

        If CurrentCalcType = 14 Or CurrentCalcType = 15 Then
            CalcTypes(CurrentCalcType).sngValSettings(0) = CSingle(txtConveyLength.Text)
            ' Stores the combo index: 0 Feet, 1 Inches, 2 Meters, 3 Centimeters.
            ' UpdateConveyorUnitsAndCommentFinal relies on this order.
            CalcTypes(CurrentCalcType).sngValSettings(1) = cmbConveyorLengthUnit.SelectedIndex
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).sngValSettings(2) = 0
            Else
                CalcTypes(CurrentCalcType).sngValSettings(2) = 1
            End If
            CalcTypes(CurrentCalcType).blnShowOutputCols = False
            CalcTypes(CurrentCalcType).strReportComment = txtReportComment.Text
            CalcTypes(CurrentCalcType).strSettings = txtConveyLength.Text & "|" & cmbConveyorLengthUnit.SelectedIndex.ToString.Trim
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).strSettings = CalcTypes(CurrentCalcType).strSettings & "|0"
            Else
                CalcTypes(CurrentCalcType).strSettings = CalcTypes(CurrentCalcType).strSettings & "|1"
            End If
            ' The unit string is rebuilt before saving so the Units column receives it.
            UpdateConveyorUnitsAndCommentFinal(CurrentCalcType)
            SavestrSettingstoCalcsDB(CurrentCalcType)
        End If


        'Send completed message...
        RaiseEvent ConfigComplete(CurrentCalcType)
        ' The form is hidden, not closed, so CalcTypes and the controls survive for the next
        ' axConfigureType.
        MyBase.Hide()
    End Sub

    ''' <summary>
    ''' Hides the display and terminates the editing operations
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butCancel.Click
        MyBase.Hide()
    End Sub

    ''' <summary>
    ''' Configures the form for the current calculation type and shows the dialogue
    ''' </summary>
    ''' <param name="CalcType"></param>
    ''' <param name="strTempUnits"></param>
    ''' <remarks></remarks>
    Public Sub axConfigureType(ByVal CalcType As Integer, ByVal strTempUnits As String, ByVal blnDisplayInDegF As Boolean)
        ' Tag "INIT" keeps the TextChanged handlers from rewriting the report comment while fields
        ' are filled. It is cleared after Show. Panels are switched by moving them off the right
        ' edge, not by Visible, and type 12 reuses the steam panel and checkbox.
        Me.Width = 490
        Me.Height = 298
        Me.Tag = "INIT"                         'Prevent evaluation of changes

        CurrentCalcType = CalcType

        blnDisplayDegF = False

        txtReportComment.ReadOnly = True        'Disable write foc reason string

        PanelLethality.Left = Me.Width + 200
        PanelMKT.Left = Me.Width + 200
        PanelDewPoint.Left = Me.Width + 200
        PanelSteam.Left = Me.Width + 200
        PanelTSetpoint.Left = Me.Width + 200
        PanelDiffPressure.Left = Me.Width + 200
        PanelGuagePSI.Left = Me.Width + 200
        PanelSatSteamPcnt.Left = Me.Width + 200
        PanelTempDiff.Left = Me.Width + 200
        PanelConveySpeed.Left = Me.Width + 200

        'Prepare for time inquiries
        dblTimeLastInquire = Timer


        blnDisplayDegF = blnDisplayInDegF

        Select Case CalcType
            Case 0 To 4
                Me.Text = CalcTypes(CalcType).strDescription & " " & CalcTypes(CalcType).strUnits & " " & strTranslateCalculation
                PanelLethality.Top = 2
                PanelLethality.Left = 2
                sngL_TX = CalcTypes(CalcType).sngValSettings(0)
                sngL_Z = CalcTypes(CalcType).sngValSettings(1)
                sngL_Thresh = CalcTypes(CalcType).sngValSettings(2)
                chkUseTrapezoidal.Checked = Int(CalcTypes(CalcType).sngValSettings(5)) = 1

                ' Guarantees six slots for the lethality fields. ReDim Preserve keeps the existing
                ' values.
                If CalcTypes(CalcType).sngValSettings.Count < 6 Then
                    ReDim Preserve CalcTypes(CalcType).sngValSettings(5)
                End If

                If blnDisplayDegF = True Then
                    ' For example, 121.1 °C shows as 249.98 and Z 10 shows as 18.
                    sngL_TX = sngL_TX * 1.8 + 32
                    sngL_Thresh = sngL_Thresh * 1.8 + 32
                    sngL_Z = sngL_Z * 1.8
                End If

                If strTempUnits <> "" Then
                    lblUnitTx.Text = strTempUnits
                    lblUnitThresh.Text = strTempUnits
                End If

                If CalcTypes(CalcType).sngValSettings(4) = 0 Then  'UseSciNot
                    chkUseSciNot.Checked = False
                Else
                    chkUseSciNot.Checked = True
                End If

                If CalcTypes(CalcType).blnShowOutputCols Then
                    chkFinalOnly.Checked = False
                Else
                    chkFinalOnly.Checked = True
                End If

                txtL_Unit.Text = CalcTypes(CalcType).strUnits
                txtL_TX.Text = sngL_TX.ToString
                txtL_Z.Text = sngL_Z.ToString
                txtL_Thresh.Text = sngL_Thresh.ToString

                ' Only a timebase of exactly 1 selects seconds. Any other value shows the minute
                ' option.
                If CalcTypes(CalcType).sngValSettings(3) = 1 Then
                    rbL_TimeBaseSec.Checked = True
                Else
                    rbL_TimeBaseMin.Checked = True
                End If


            Case 5

                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelMKT.Top = 2
                PanelMKT.Left = 2
                txtMKTAct.Text = CalcTypes(CalcType).sngValSettings(0).ToString
                txtMKTTLimit.Text = CalcTypes(CalcType).sngValSettings(1).ToString


            Case 6 'Display
                PanelDewPoint.Top = 2
                PanelDewPoint.Left = 2
                txtReportComment.ReadOnly = False
                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkDewPointIncludeInSummary.Checked = True
                Else
                    chkDewPointIncludeInSummary.Checked = False
                End If

            Case 7
                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelSteam.Top = 2
                PanelSteam.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkSteamWithSummary.Checked = True
                Else
                    chkSteamWithSummary.Checked = False
                End If
                txtReportComment.ReadOnly = False

            Case 8
                ' Temperature Setpoint

                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelTSetpoint.Top = 2
                PanelTSetpoint.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkTSetpointSummary.Checked = True
                Else
                    chkTSetpointSummary.Checked = False
                End If
                If blnDisplayDegF Then
                    txtTSetpoint.Text = (1.8 * CalcTypes(CalcType).sngRefVal + 32).ToString
                Else
                    txtTSetpoint.Text = CalcTypes(CalcType).sngRefVal.ToString
                End If
                If strTempUnits <> "" Then lblTSetpointUnit.Text = strTempUnits
                txtReportComment.ReadOnly = False

            Case 9
                'temp logger differences
                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelTempDiff.Top = 2
                PanelTempDiff.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkTempDiffWithSummary.Checked = True
                Else
                    chkTempDiffWithSummary.Checked = False
                End If
                txtReportComment.ReadOnly = False
            Case 10

                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelDiffPressure.Top = 2
                PanelDiffPressure.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkDiffPRessureInSummary.Checked = True
                Else
                    chkDiffPRessureInSummary.Checked = False
                End If
            Case 11
                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelGuagePSI.Top = 2
                PanelGuagePSI.Left = 2
                txtGaugeRefPSI.Text = CalcTypes(CalcType).sngRefVal.ToString
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkGuagePSIWithSummary.Checked = True
                Else
                    chkGuagePSIWithSummary.Checked = False
                End If
            Case 12
                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelSteam.Top = 2
                PanelSteam.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkSteamWithSummary.Checked = True
                Else
                    chkSteamWithSummary.Checked = False
                End If
                txtReportComment.ReadOnly = False

            Case 13
                'Saturated Steam Percent
                Dim sngTempHold As Single
                'The DB is always in °C, but the UI may be in °F 
                'The saved temperature must be in °C units.
                'We save in °C, but maybe convert for display.
                sngTempHold = CalcTypes(CalcType).sngValSettings(1)
                If blnDisplayDegF Then
                    txtSatSTeamLowTLim.Text = (sngTempHold * 1.8 + 32).ToString
                Else
                    txtSatSTeamLowTLim.Text = sngTempHold.ToString
                End If
                If strTempUnits <> "" Then lblSatSteamPcntTempUnit.Text = strTempUnits
                txtSatSTeamMaxPcntLim.Text = CalcTypes(CalcType).sngValSettings(2).ToString

                Me.Text = CalcTypes(CalcType).strDescription & " " & strTranslateCalculation
                PanelSatSteamPcnt.Top = 2
                PanelSatSteamPcnt.Left = 2
                If CalcTypes(CalcType).sngValSettings(0) = 1 Then
                    chkSatSteamPCntWithSummary.Checked = True
                Else
                    chkSatSteamPCntWithSummary.Checked = False
                End If
                txtReportComment.ReadOnly = False
            Case 14, 15


                Me.Text = CalcTypes(CalcType).strDescription
                PanelConveySpeed.Top = 2
                PanelConveySpeed.Left = 2
                txtConveyLength.Text = CalcTypes(CalcType).sngValSettings(0).ToString
                cmbConveyorLengthUnit.SelectedIndex = CalcTypes(CalcType).sngValSettings(1)
                If CalcTypes(CalcType).sngValSettings(2) = 0 Then
                    rbConveyorPerSecond.Checked = False
                    rbConveyorPerMinute.Checked = True
                Else
                    rbConveyorPerMinute.Checked = False
                    rbConveyorPerSecond.Checked = True
                End If

        End Select
        ' Set after the panel fields, so the stored comment is shown instead of one rebuilt by the
        ' field handlers.
        txtReportComment.Text = CalcTypes(CalcType).strReportComment

        MyBase.Show()
        MyBase.BringToFront()
        Me.Tag = ""
    End Sub

    ''' <summary>
    ''' Function gets or sets data into the control parse table
    ''' </summary>
    ''' <param name="CalcType">Integer to select Calculation type</param>
    ''' <param name="blnSet">Boolean value to select update direction
    ''' <value>0=Get values into calcs 1=Set values from calcs</value>
    ''' </param>
    ''' <param name="strParse">String the compenent strings to the parse</param>
    ''' <returns>String describing the result parse result if Calcs were to table, String description of parsing error if boolean = 0)
    ''' </returns>
    ''' <remarks></remarks>
    Private Function GetControl(ByVal CalcType As Integer, ByVal blnSet As Boolean, ByVal strParse As String) As String
        ' The Control column holds "refvalue|comment|showflag", for example "121.1|Cycle A|1". The
        ' sngRefVal of types 8 and 11 and the report comment are persisted only here, not in
        ' Settings.
        On Error GoTo L0
        Dim strTemp As String = ""
        Select Case blnSet
            Case True
                strTemp = CalcTypes(CalcType).sngRefVal.ToString.Trim & "|"                    'Reference value
                strTemp = strTemp & CalcTypes(CalcType).strReportComment.Trim & "|"            'report comment
                If CalcTypes(CalcType).blnShowOutputCols Then
                    strTemp = strTemp & "1"        'Put "1" with the "Show Output Columns"
                Else
                    strTemp = strTemp & "0"        'Put "0" with the "Show Output Columns"
                End If
                Return strTemp                    ' Return result
            Case Else
                ' Padding with "|||" guarantees at least three fields. A stored "14.69" becomes
                ' reference 14.69, an empty comment and show flag False.
                strParse = strParse & "|||"
                Dim SetPoints() As String
                SetPoints = strParse.Split("|"c)

                CalcTypes(CalcType).sngRefVal = CSingle(SetPoints(0))
                CalcTypes(CalcType).strReportComment = SetPoints(1)
                If SetPoints(2) = "1" Then              'Show output columns
                    CalcTypes(CalcType).blnShowOutputCols = True
                Else
                    CalcTypes(CalcType).blnShowOutputCols = False
                End If
                Return strParse                     'Return the Calc parse.
        End Select
L0:
        Dim TEMPCAL As String = "* CalcTypes.Count = " & CalcTypes.Count.ToString
        Dim strError As String = (Err.Description & vbCrLf & CalcType.ToString & vbTab & blnSet.ToString & vbTab & strParse & vbCrLf & TEMPCAL)
        MsgBox(strError, MsgBoxStyle.Critical, "Error in DTCalc: GetControl")
        Return strTemp
    End Function

    ''' <summary>
    ''' Adds new calcs into the calcs table
    ''' </summary>
    ''' <param name="CalcType">Integer specifying the calculation index from the cmnd line to find the calc value</param>
    ''' <returns>Returns boolean value success of the operation</returns>
    ''' <remarks></remarks>
    Private Function AddNewCalc(ByVal CalcType As Integer) As Boolean
        ' Inserts one row from the current in-memory values and closes the connection again. Units
        ' is NChar(16), so stored units come back padded with spaces.
        Dim RetVal As Boolean = False
        Dim ControlTable As String = GetControl(CalcType, True, "")

        'Update the control string
        Dim strSQl As String
        strSQl = "INSERT INTO Calculations (CalcType, Settings, IsEnabled, Control, Units) VALUES (@CalcType, @Settings, @IsEnabled, @Control, @Units)"
        Dim cmd1 As SqlCommand = New SqlCommand(strSQl, DTCalcSetupConnect)
        cmd1.Prepare()
        cmd1.Parameters.Add("@CalcType", SqlDbType.SmallInt, 2, "CalcType")
        cmd1.Parameters.Add("@Settings", SqlDbType.NVarChar, 255, "Settings")
        cmd1.Parameters.Add("@IsEnabled", SqlDbType.Bit, 1, "IsEnabled")
        cmd1.Parameters.Add("@Control", SqlDbType.NVarChar, 255, "Control")
        cmd1.Parameters.Add("@Units", SqlDbType.NChar, 16, "Units")

        Try
            If DTCalcSetupConnect.State = ConnectionState.Closed Then DTCalcSetupConnect.Open()
            cmd1.Parameters("@CalcType").Value = CalcType
            cmd1.Parameters("@Settings").Value = CalcTypes(CalcType).strSettings
            cmd1.Parameters("@IsEnabled").Value = CalcTypes(CalcType).blnIsEnabled
            cmd1.Parameters("@Control").Value = ControlTable
            cmd1.Parameters("@Units").Value = CalcTypes(CalcType).strUnits
            cmd1.ExecuteNonQuery()
            If DTCalcSetupConnect.State = ConnectionState.Open Then DTCalcSetupConnect.Close()
        Catch eSQL As Exception
            strSQl = eSQL.Message
            MsgBox(strSQl, MsgBoxStyle.Critical, "Error Creating new Calc Type")
            If DTCalcSetupConnect.State = ConnectionState.Open Then
                DTCalcSetupConnect.Close()
            End If
        End Try
        Return RetVal

    End Function

    ''' <summary>
    ''' Gets a calc setting for the DB and assigns. 
    ''' </summary>
    ''' <param name="CalcType">Integer specifying the calculation index from the cmnd line to find the calc value</param>
    ''' <returns>Returns boolean value success of the operation</returns>
    ''' <remarks></remarks>
    Private Function GetstrSettingsFromCalcsDB(ByVal CalcType As Integer) As Boolean
        ' Perform Get into a calc
        On Error GoTo L0
        Dim ControlTable As String
        Dim RetValBool As Boolean = False
        Dim SqlS As String
        SqlS = "SELECT * From Calculations WHERE CalcType = @CalcType"
        If DTCalcSetupConnect.State = ConnectionState.Closed Then DTCalcSetupConnect.Open()
        Dim cmd1 As SqlCommand = New SqlCommand(SqlS, DTCalcSetupConnect)
        cmd1.Parameters.AddWithValue("@CalcType", CalcType)
        Dim rdr As SqlDataReader = cmd1.ExecuteReader()

        ' Call Read before accessing data. 
        If rdr.HasRows Then
            ' Only the first matching row is read if several rows share a CalcType.
            rdr.Read()
            CalcTypes(CalcType).strSettings = rdr.Item("Settings")
            CalcTypes(CalcType).blnIsEnabled = rdr.Item("IsEnabled")

            'Disable CalcType that do not exist in this software release
            If CalcTypes(CalcType).blnCalcIsVisible = False Then CalcTypes(CalcType).blnIsEnabled = False

            'Check that there is a units string
            If CalcTypes(CalcType).strUnits <> "" And CalcType < 5 Then
                Dim strOLDunits As String = CalcTypes(CalcType).strUnits
                CalcTypes(CalcType).strUnits = rdr.Item("Units")
                If CalcTypes(CalcType).strUnits.Trim() = "" Then
                    CalcTypes(CalcType).strUnits = strOLDunits
                End If
            End If

            'always strip spaces from units strings
            CalcTypes(CalcType).strUnits = CalcTypes(CalcType).strUnits.Trim()

            ControlTable = rdr.Item("Control")
            'Prepare the Control and parameters for the calculation
            ControlTable = GetControl(CalcType, False, ControlTable)
            RetValBool = True
        Else


        End If

        ' The connection stays open after a successful read. The other helpers reuse it because
        ' each one opens only when it is Closed.
        rdr.Close()
        Return RetValBool
L0:
        Dim strError As String = (Err.Description & vbCrLf & CalcType.ToString & vbTab & ControlTable)
        MsgBox(strError, MsgBoxStyle.Critical, "Error in DTCalc: GetstrSettingsFromCalcsDB")
        If DTCalcSetupConnect.State = ConnectionState.Open Then
            DTCalcSetupConnect.Close()
        End If
        Return RetValBool
    End Function


    ''' <summary>
    ''' Saves the calculation settings in the string formate back to the database 
    ''' </summary>
    ''' <param name="CalcType">Integer specifying the calculation index from the cmnd line to find the calc value</param>
    ''' <remarks></remarks>
    Private Sub SavestrSettingstoCalcsDB(ByVal CalcType As Integer)
        ' Updates only an existing row. If no row has this CalcType, nothing is written. IsEnabled
        ' is not touched here.
        Dim CMD As SqlCommand
        Dim strSQl As String
        Dim SqlE As SqlException
        Dim ControlTable As String = GetControl(CalcType, True, "")
        strSQl = "UPDATE Calculations Set Settings = @Settings, Control = @Control, Units = @Units WHERE CalcType = @CalcType"
        CMD = New SqlCommand(strSQl, DTCalcSetupConnect)
        CMD.Parameters.AddWithValue("@Settings", CalcTypes(CalcType).strSettings)
        CMD.Parameters.AddWithValue("@Control", ControlTable)
        CMD.Parameters.AddWithValue("@Units", CalcTypes(CalcType).strUnits)
        CMD.Parameters.AddWithValue("@CalcType", CalcType)
        Try
            If DTCalcSetupConnect.State = ConnectionState.Closed Then DTCalcSetupConnect.Open()

            CMD.ExecuteNonQuery()

        Catch SqlE
            strSQl = SqlE.Message
            MsgBox(strSQl, MsgBoxStyle.Critical, "Update Calcs DB Error")
        End Try
        If DTCalcSetupConnect.State = ConnectionState.Open Then
            DTCalcSetupConnect.Close()
        End If
    End Sub


    ''' <summary>
    ''' Enables an individual Calculation in the database
    ''' </summary>
    ''' <param name="CalcType">Integer specifying the calculation index from the cmnd line to find the calc value</param>
    ''' <param name="blnEnable">Boolean value sets or resets the enable status
    ''' <value>True = Enabled</value>
    ''' </param>
    ''' <remarks></remarks>
    Public Sub EnableCalc(ByVal CalcType As Integer, ByVal blnEnable As Boolean)
        ' The in-memory flag changes only once the database has taken it; SQL errors are caught
        ' without any message.
        Dim CMD As SqlCommand
        Dim strSQl As String
        Dim SqlE As SqlException
        Dim ControlTable As String = GetControl(CalcType, True, "")
        strSQl = "UPDATE Calculations Set IsEnabled = @IsEnabled, Control = @Control WHERE CalcType = @CalcType"
        CMD = New SqlCommand(strSQl, DTCalcSetupConnect)
        CMD.Parameters.AddWithValue("@IsEnabled", blnEnable)
        CMD.Parameters.AddWithValue("@Control", ControlTable)
        CMD.Parameters.AddWithValue("@CalcType", CalcType)
        Try
            If DTCalcSetupConnect.State = ConnectionState.Closed Then DTCalcSetupConnect.Open()

            CMD.ExecuteNonQuery()
            CalcTypes(CalcType).blnIsEnabled = blnEnable

        Catch SqlE
            strSQl = SqlE.Message
        End Try
        If DTCalcSetupConnect.State = ConnectionState.Open Then
            DTCalcSetupConnect.Close()
        End If
    End Sub

    ''' <summary>
    ''' Losing focus hides the dialog without saving and without raising ConfigComplete.
    ''' </summary>
    Private Sub DTCalc_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Text = "Deactivate " & Now.ToString
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Load runs on the first Show. If axInitialize ran earlier, this replaces the connection it
    ''' stored and resets FinalValue.
    ''' </summary>
    Private Sub DTCalc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strConn As String = "SERVER=.\SQLDTRF;Database=DTDATA;Connect Timeout=30;" _
             & "User Id='<user>';Password='<password>'"
        DTCalcSetupConnect = New SqlConnection(strConn)
        FinalValue = 729
        strUnitOfMeasure = ""                     '= not set
        TypeOrEnabledChanged = False
        Me.Tag = "INIT"                         'Prevent evaluation of changes
        dblTimeLastInquire = Timer
        Me.Width = 490
        Me.Height = 298

    End Sub

    ''' <summary>
    ''' Builds text such as "Unit=Fo,  Tx=121.1,  Z=10,  Threshold=100,  1 Minute Timebase" from the
    ''' current label captions.
    ''' </summary>
    Private Sub UpdateLethalityComment()
        'abort if not ready
        If Me.Tag = "INIT" Then Exit Sub
        txtReportComment.ReadOnly = True
        txtReportComment.Text = lblL_Unit.Text & "=" & txtL_Unit.Text & ",  " & lblL_Tx.Text & "=" & txtL_TX.Text & ",  " & lblL_Z.Text & "=" & txtL_Z.Text & ",  " & lblL_Thresh.Text & "=" & txtL_Thresh.Text & ",  "
        If rbL_TimeBaseSec.Checked = True Then
            txtReportComment.Text = txtReportComment.Text & rbL_TimeBaseSec.Text

        Else
            txtReportComment.Text = txtReportComment.Text & rbL_TimeBaseMin.Text
        End If
    End Sub

    ''' <summary>
    ''' Works from the stored settings, not the controls. Any unit index other than 0, 1 or 2 falls
    ''' into the cm branch. For example, index 2 with per second gives "m/sec" and "Length = 50
    ''' Units = m/sec".
    ''' </summary>
    Private Sub UpdateConveyorUnitsAndCommentFinal(ByVal ConveyorCalcIDX As Integer)
        'abort if not ready
        If Me.Tag Is Nothing Then Exit Sub
        If Me.Tag = "INIT" Then Exit Sub

        'Set the proper description for in use conveyors.
        If ConveyorCalcIDX = 14 Then CalcTypes(14).strDescription = "Conveyor Speed 1"
        If ConveyorCalcIDX = 15 Then CalcTypes(15).strDescription = "Conveyor Speed 2"

        'Set the correct new unit string
        If CalcTypes(ConveyorCalcIDX).sngValSettings(1) = 0 Then
            'Feet
            If CalcTypes(ConveyorCalcIDX).sngValSettings(2) = 0 Then
                CalcTypes(ConveyorCalcIDX).strUnits = "FPM"
            Else
                CalcTypes(ConveyorCalcIDX).strUnits = "FPS"
            End If

        ElseIf CalcTypes(ConveyorCalcIDX).sngValSettings(1) = 1 Then
            'Inch
            If CalcTypes(ConveyorCalcIDX).sngValSettings(2) = 0 Then
                CalcTypes(ConveyorCalcIDX).strUnits = "InPM"
            Else
                CalcTypes(ConveyorCalcIDX).strUnits = "InPS"
            End If

        ElseIf CalcTypes(ConveyorCalcIDX).sngValSettings(1) = 2 Then
            'Meters
            If CalcTypes(ConveyorCalcIDX).sngValSettings(2) = 0 Then
                CalcTypes(ConveyorCalcIDX).strUnits = "m/min"
            Else
                CalcTypes(ConveyorCalcIDX).strUnits = "m/sec"
            End If

        Else
            'cm
            If CalcTypes(ConveyorCalcIDX).sngValSettings(2) = 0 Then
                CalcTypes(ConveyorCalcIDX).strUnits = "cm/min"
            Else
                CalcTypes(ConveyorCalcIDX).strUnits = "cm/sec"
            End If

        End If
        txtReportComment.ReadOnly = True
        txtReportComment.Text = "Length = " + CalcTypes(ConveyorCalcIDX).sngValSettings(0).ToString.Trim + "  Units = " + CalcTypes(ConveyorCalcIDX).strUnits

    End Sub
    ''' <summary>
    ''' Works from the live controls and changes strUnits in memory before OK. Cancel does not
    ''' restore the old value.
    ''' </summary>
    Private Sub UpdateConveyorUnitsAndCommentTemporary()
        'abort if not ready
        If Me.Tag Is Nothing Then Exit Sub
        If Me.Tag = "INIT" Then Exit Sub

        'abort if cmbConveyorLengthUnit.SelectedIndex <0 
        If cmbConveyorLengthUnit.SelectedIndex = -1 Then Exit Sub

        'Set the correct new unit string
        If cmbConveyorLengthUnit.SelectedIndex = 0 Then
            'Feet
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).strUnits = "FPM"
            Else
                CalcTypes(CurrentCalcType).strUnits = "FPS"
            End If

        ElseIf cmbConveyorLengthUnit.SelectedIndex = 1 Then
            'Inch
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).strUnits = "InPM"
            Else
                CalcTypes(CurrentCalcType).strUnits = "InPS"
            End If

        ElseIf cmbConveyorLengthUnit.SelectedIndex = 2 Then
            'Meters
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).strUnits = "m/min"
            Else
                CalcTypes(CurrentCalcType).strUnits = "m/sec"
            End If

        Else
            'cm
            If rbConveyorPerMinute.Checked Then
                CalcTypes(CurrentCalcType).strUnits = "cm/min"
            Else
                CalcTypes(CurrentCalcType).strUnits = "cm/sec"
            End If

        End If

        txtReportComment.ReadOnly = True
        txtReportComment.Text = "Length = " & txtConveyLength.Text.Trim() & "  Units = " & CalcTypes(CurrentCalcType).strUnits

    End Sub

    ''' <summary>
    ''' Checking the minute option unchecks the seconds option, which raises this handler too.
    ''' sngL_Z takes Z in the displayed units.
    ''' </summary>
    Private Sub txtL_Unit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtL_Unit.TextChanged, rbL_TimeBaseSec.CheckedChanged, txtL_Z.TextChanged, txtL_Thresh.TextChanged, txtL_TX.TextChanged
        'abort if not ready
        If Me.Tag = "INIT" Then Exit Sub

        UpdateLethalityComment()
        sngL_Z = CSingle(txtL_Z.Text)
    End Sub

    ''' <summary>
    ''' Function updates report comments
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtMKTAct_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMKTAct.TextChanged, txtMKTTLimit.TextChanged
        'If in init Then exit
        If Me.Tag = "INIT" Then Exit Sub
        ' Builds text such as "83 kJ/mol, > 273Kelvin".
        txtReportComment.ReadOnly = True
        txtReportComment.Text = txtMKTAct.Text & " " & Label7.Text & ", > " & txtMKTTLimit.Text & "" & Label8.Text
    End Sub

    ''' <summary>
    ''' This parse ignores the regional settings. A comma is read as the decimal point, and when
    ''' there are several points all but the last are joined as digits. For example, "1,5" gives
    ''' 1.5, "1.234,5" becomes "1234.5", and "12abc" gives 12 because Val stops at the first
    ''' non-numeric character. Nothing, an empty string or an error gives 0.
    ''' </summary>
    Public Function CSingle(ByVal strInput As String) As Single
        Dim strTemp As String
        On Error GoTo L0
        CSingle = 0
        If strInput Is Nothing Then Return 0
        strInput = strInput.Trim
        If strInput = "" Then Return 0

        ' this function is added to handle US regional setting for the decimal separator
        ' only use "." as decimal separator
        strInput = strInput.Replace(" ", "") ' remove spaces
        If strInput.Contains(",") Then
            strInput = strInput.Replace(",", ".") ' convert , to . 
        End If
        Dim sParts() As String = strInput.Split("."c)
        If sParts.Count > 2 Then
            strTemp = ""
            For i As Integer = 0 To sParts.Count - 2
                strTemp = strTemp & sParts(i)
            Next
            strInput = strTemp & "." & sParts(sParts.Count - 1)
        End If
        Return CSng(Val(strInput))
L0:
        Return 0
    End Function

    ''' <summary>
    ''' Has no INIT check. axConfigureType sets the stored comment afterwards.
    ''' </summary>
    Private Sub txtGaugeRefPSI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGaugeRefPSI.TextChanged
        txtReportComment.Text = lblRefGuagePSI.Text & " = " & txtGaugeRefPSI.Text
    End Sub
    Private Sub txtConveyLength_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtConveyLength.TextChanged
        UpdateConveyorUnitsAndCommentTemporary()

    End Sub

    Private Sub rbConveyorPerMinute_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbConveyorPerMinute.CheckedChanged
        UpdateConveyorUnitsAndCommentTemporary()

    End Sub

    Private Sub cmbConveyorLengthUnit_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbConveyorLengthUnit.SelectedIndexChanged
        UpdateConveyorUnitsAndCommentTemporary()
    End Sub

    ''' <summary>
    ''' Wired to the trapezoidal checkbox. It only refreshes sngL_Z from the Z field.
    ''' </summary>
    Private Sub chkUseTrapezoidal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseTrapezoidal.CheckedChanged
        If Me.Tag = "INIT" Then Exit Sub
        sngL_Z = CSingle(txtL_Z.Text)

    End Sub

End Class
