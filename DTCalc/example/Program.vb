' Example host for DTCalc: does the host's part and no more.
'   DTCalcExample calc TYPE READINGS.csv   computes calculation TYPE (0 to 15) on the readings
'   DTCalcExample config TYPE [F]          opens the settings dialog for TYPE and prints what was saved
' Option --connection "..." sets the database connection; the default is the local instance.
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms

Module Program
    Private Const DefaultConnection As String = "SERVER=.\SQLDTRF;Database=DTDATA;Connect Timeout=30;User Id=host;Password=host"

    Function Main(ByVal args() As String) As Integer
        Dim connection As String = DefaultConnection
        Dim i As Integer = Array.IndexOf(args, "--connection")
        If i >= 0 Then
            connection = args(i + 1)
            args = args.Where(Function(a, n) n <> i AndAlso n <> i + 1).ToArray()
        End If
        If args.Length < 2 Then
            Console.WriteLine("usage: DTCalcExample calc TYPE READINGS.csv | config TYPE [F]  [--connection ""...""]")
            Return 2
        End If
        Dim calcType As Integer = Integer.Parse(args(1))
        Dim conn As New SqlConnection(connection)
        Dim calc As New DTCalc.DTCalc()
        calc.axInitialize(conn)
        If args(0) = "calc" Then
            Calculate(calc, calcType, args(2))
        Else
            Configure(calc, calcType, args.Length > 2 AndAlso args(2).ToUpperInvariant() = "F", connection)
        End If
        Return 0
    End Function

    ''' <summary>Reads rows of time, value and optional second value and reference value; an empty field is NaN.</summary>
    Private Sub Calculate(ByVal calc As DTCalc.DTCalc, ByVal calcType As Integer, ByVal readings As String)
        Dim rows = File.ReadAllLines(readings).Where(Function(l) l.Trim() <> "" AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(","c)).ToArray()
        Dim n As Integer = rows.Length
        ReDim calc.dtDate(n - 1), calc.sngVal(n - 1), calc.sngVal2(n - 1), calc.sngRefVal1(n - 1), calc.sngOutVal(n - 1)
        For r As Integer = 0 To n - 1
            calc.dtDate(r) = DateTime.Parse(rows(r)(0), CultureInfo.InvariantCulture)
            calc.sngVal(r) = Field(rows(r), 1)
            calc.sngVal2(r) = Field(rows(r), 2)
            calc.sngRefVal1(r) = Field(rows(r), 3)
        Next
        Dim code As Integer = calc.axExecuteCalc(calcType)
        Console.WriteLine("Calculation {0} ({1}): return code {2}", calcType, calc.CalcTypes(calcType).strDescription, code)
        Console.WriteLine("FinalValue {0} {1}", calc.FinalValue, calc.strUnitOfMeasure)
        Console.WriteLine("Minimum {0} at {1:s}, maximum {2} at {3:s}, average {4}", calc.sngValMinimum, calc.dtMinimumAt, calc.sngValMaximum, calc.dtMaximumAt, calc.sngValAverage)
        For r As Integer = 0 To n - 1
            Console.WriteLine("{0:s}  {1,10}  {2,12}", calc.dtDate(r), calc.sngVal(r), calc.sngOutVal(r))
        Next
    End Sub

    Private Function Field(ByVal row() As String, ByVal index As Integer) As Single
        If index >= row.Length OrElse row(index).Trim() = "" Then Return Single.NaN
        Return Single.Parse(row(index), CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Shows the dialog and runs the message loop until it hides (OK, Cancel or losing focus).</summary>
    Private Sub Configure(ByVal calc As DTCalc.DTCalc, ByVal calcType As Integer, ByVal degF As Boolean, ByVal connection As String)
        AddHandler calc.VisibleChanged, Sub() If Not calc.Visible Then Application.ExitThread()
        calc.axConfigureType(calcType, If(degF, "°F", "°C"), degF)
        Application.Run()
        Dim saved As New DTCalc.DTCalc()
        saved.axInitialize(New SqlConnection(connection))
        With saved.CalcTypes(calcType)
            Console.WriteLine("Calculation {0} ({1}) as saved: settings ""{2}"", units ""{3}"", reference {4}, comment ""{5}"", enabled {6}",
                              calcType, .strDescription, .strSettings, .strUnits, .sngRefVal, .strReportComment, .blnIsEnabled)
        End With
    End Sub
End Module
