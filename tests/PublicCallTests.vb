''' <summary>
''' Checks the log writer's two messages and the hex/decimal digit conversions.
''' </summary>
Public Class PublicCallTests
    Public Sub New()
        ProgramFolder.Clean()
    End Sub

    <Fact>
    Public Sub LogFileWritesItsFirstLineThenTheLineForAnExistingFile()
        Call New LogFile().WriteLogFile()
        Call New LogFile().WriteLogFile()
        ' The first call creates the log with its first line; the second appends the other line,
        ' giving exactly two.
        Assert.Equal({"This is a line writen to the log file if there is no file", "This is a line writen to the log file if file exists"},
                     File.ReadAllLines(ProgramFolder.FilePath("ET1_Log.txt")))
    End Sub

    <Fact>
    Public Sub HtoDAndDtoHReadTheDigitsInTheOtherBase()
        ' HtoD reads hex digits as decimal ones: &H25, which is 37, gives 25; DtoH does the
        ' reverse, so 59 survives a round trip.
        Assert.Equal(25, ConversionFunctions.HtoD(&H25))
        Assert.Equal(&H25, ConversionFunctions.DtoH(25))
        Assert.Equal(59, ConversionFunctions.HtoD(ConversionFunctions.DtoH(59)))
    End Sub
End Class
