Imports System.Data.SqlClient
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The settings database on the SQL Server stand-in that tests/run-all.sh starts.</summary>
Module Db
    Public Const Connection As String = "SERVER=.\SQLDTRF;Database=DTDATA;Connect Timeout=30;User Id=host;Password=host"

    Public Function Scalar(ByVal sql As String) As Object
        Using conn As New SqlConnection(Connection)
            conn.Open()
            Return New SqlCommand(sql, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>A DTCalc initialized as the host does it; with fresh, on an emptied table.</summary>
    Public Function Initialized(Optional ByVal fresh As Boolean = False) As DTCalc.DTCalc
        If fresh Then Scalar("DELETE FROM Calculations")
        Dim calc As New DTCalc.DTCalc()
        calc.axInitialize(New SqlConnection(Connection))
        Return calc
    End Function

    ''' <summary>Readings one minute apart; values2 and references default to NaN.</summary>
    Public Sub Readings(ByVal calc As DTCalc.DTCalc, ByVal values() As Single, Optional ByVal values2() As Single = Nothing, Optional ByVal references() As Single = Nothing)
        Dim n As Integer = values.Length
        ReDim calc.dtDate(n - 1), calc.sngVal2(n - 1), calc.sngRefVal1(n - 1), calc.sngOutVal(n - 1)
        calc.sngVal = values
        For i As Integer = 0 To n - 1
            calc.dtDate(i) = New DateTime(2026, 3, 2, 10, 0, 0).AddMinutes(i)
            calc.sngVal2(i) = If(values2 Is Nothing, Single.NaN, values2(i))
            calc.sngRefVal1(i) = If(references Is Nothing, Single.NaN, references(i))
        Next
    End Sub
End Module
