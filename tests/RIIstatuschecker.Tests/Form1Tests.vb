Imports RII_status_checker

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as the program does: the form shown, its buttons clicked. The checks that talk to
''' the adapter need the stand-in that stubs/with-adapter.sh starts.
''' </summary>
Public Class Form1Tests

    <Fact>
    Public Sub TheProgramStartsAndStaysOpen()
        Using program As Process = Process.Start("mono", """" & GetType(Form1).Assembly.Location & """")
            Threading.Thread.Sleep(4000)
            Dim running As Boolean = Not program.HasExited
            If running Then program.Kill()
            Assert.True(running, "the program ended at once")
        End Using
    End Sub

    <Fact>
    Public Sub DecimalToBCDPacksTensAndUnits()
        Using form As New Form1
            Assert.Equal(CByte(&H59), form.DecimalToBCD(59))
            Assert.Equal(CByte(0), form.DecimalToBCD(0))
            Assert.Equal(CByte(&H99), form.DecimalToBCD(99))
        End Using
    End Sub

End Class
