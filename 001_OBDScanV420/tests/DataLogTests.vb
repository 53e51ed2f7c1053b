''' <summary>
''' Checks that SaveLog writes the Title line, then one line per Cols values added through AddData,
''' replacing what the file held before.
''' </summary>
Public Class DataLogTests

    <Fact>
    Public Sub SaveLogWritesTitleAndOneLinePerRow()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "datalog-test-" & Guid.NewGuid().ToString("N") & ".log")
        ' This filler would still precede the title if SaveLog appended rather than replaced.
        File.WriteAllText(path, New String("x"c, 5000))
        Try
            Dim log As New OBDScanV420.DataLog()
            log.Title = "Time,RPM,Speed"
            log.Cols = 3
            log.FileName = path
            For row As Integer = 1 To 10
                log.AddData(CStr(row))
                log.AddData(CStr(row * 100))
                log.AddData(CStr(row * 2))
            Next
            log.SaveLog()
            Dim lines As String() = File.ReadAllLines(path)
            Assert.Equal(11, lines.Length)
            Assert.Equal("Time,RPM,Speed", lines(0))
            ' Row 1 gives 1, 100 and 2, and each value before a comma keeps a trailing space.
            Assert.Equal("1 ,100 ,2", lines(1))
            Assert.Equal("10 ,1000 ,20", lines(10))
        Finally
            File.Delete(path)
        End Try
    End Sub

End Class
