<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as the program does: the form shown, its buttons clicked. The checks that talk to
''' the adapter need the stand-in that stubs/with-adapter.sh starts.
''' </summary>
Public Class Form1Tests

    ''' <summary>
    ''' The registry key and value name under which the adapter program in stubs registers its end
    ''' of the port; the adapter check follows this value, as the tests on the adapter label show.
    ''' </summary>
    Private Const PortKey As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    Private Const PortValue As String = "\Device\VCP0"

    ''' <summary>
    ''' Show creates the handle and runs Load, so the form is in the state the program gives it; the
    ''' caller owns the form and must dispose it.
    ''' </summary>
    Private Shared Function ShownForm() As Form1
        Dim form As New Form1
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Searches nested controls too and takes the first match; a missing name throws
    ''' IndexOutOfRangeException and a control of another type throws InvalidCastException.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub CheckAdapter(ByVal form As Form)
        Find(Of Button)(form, "btnCheck_adapter").PerformClick()
    End Sub

    ''' <summary>
    ''' A snapshot of the result list; Cast throws if any item is not a String.
    ''' </summary>
    Private Shared Function Listed(ByVal form As Form) As String()
        Return Find(Of ListBox)(form, "lbCheckedNo").Items.Cast(Of String)().ToArray()
    End Function

    ''' <summary>
    ''' NumericUpDown.Value throws if a bound lies outside its Minimum to Maximum. PerformClick runs
    ''' the whole check on this thread before returning, so the list read afterwards is complete;
    ''' from 303 to 301 it stays empty.
    ''' </summary>
    Private Shared Function CheckRange(ByVal form As Form, ByVal button As String, ByVal first As Integer, ByVal last As Integer) As String()
        Find(Of NumericUpDown)(form, "nudFrom").Value = first
        Find(Of NumericUpDown)(form, "nudTo").Value = last
        Find(Of Button)(form, button).PerformClick()
        Return Listed(form)
    End Function

    ''' <summary>
    ''' Checks a range in a form of its own on a thread of its own, so that a check that never
    ''' ends fails the test and does not stop the run.
    ''' </summary>
    Private Shared Function CheckRangeInTime(ByVal button As String, ByVal first As Integer, ByVal last As Integer) As String()
        ' Set by the worker thread and read only after Join succeeds. The form is built on that
        ' thread because controls belong to the thread that creates them, and IsBackground keeps a
        ' hung thread from holding the process open.
        Dim result As String() = Nothing
        Dim check As New Threading.Thread(Sub()
                                              Using form As Form1 = ShownForm()
                                                  CheckAdapter(form)
                                                  result = CheckRange(form, button, first, last)
                                              End Using
                                          End Sub) With {.IsBackground = True}
        check.Start()
        Assert.True(check.Join(30000), "the check did not end")
        Return result
    End Function

    ''' <summary>
    ''' Pumps the message loop so that Windows Forms timers, such as the keep-alive, fire on this
    ''' thread; the 10 ms sleep keeps the wait from spinning.
    ''' </summary>
    Private Shared Sub RunMessageLoop(ByVal milliseconds As Integer)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>
    ''' Runs an action while each modal dialog that it opens is handed to answer, which reads and
    ''' closes it; gives what answer read.
    ''' </summary>
    Private Shared Function AnswerDialogs(Of T)(ByVal action As Action, ByVal answer As Func(Of Form, T)) As List(Of T)
        ' A Windows Forms Timer ticks only through a message loop, and ShowDialog runs one, so the
        ' handler runs while the action is blocked inside a dialog. ToArray copies the modal forms
        ' first because answer closes them. A dialog that answer leaves open would be answered
        ' again on the next tick.
        Dim answers As New List(Of T)
        Using closer As New Timer With {.Interval = 200}
            AddHandler closer.Tick, Sub()
                                        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToArray()
                                            answers.Add(answer(dialog))
                                        Next
                                    End Sub
            closer.Start()
            action()
        End Using
        Return answers
    End Function

    ''' <summary>
    ''' Double-clicks the list and closes the Status dialog that opens with OK: its three lines,
    ''' then its DialogResult.
    ''' </summary>
    Private Shared Function ShowStatus(ByVal form As Form) As String()
        ' OnDoubleClick is protected, so reflection raises it as a user's double-click would;
        ' Single throws unless exactly one dialog opened.
        Return AnswerDialogs(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                 Invoke(Find(Of ListBox)(form, "lbCheckedNo"), {EventArgs.Empty}),
                             Function(dialog)
                                 ' The labels and DialogResult are read after OK closes the
                                 ' dialog, so a closed dialog yields "OK".
                                 Find(Of Button)(dialog, "btnOK").PerformClick()
                                 Return {Find(Of Label)(dialog, "lblWeaponID").Text, Find(Of Label)(dialog, "lblWeaponType").Text,
                                         Find(Of Label)(dialog, "lblWeaponfirmware").Text, dialog.DialogResult.ToString()}
                             End Function).Single()
    End Function

    ''' <summary>The keep-alive requests that the stand-in has logged so far.</summary>
    Private Shared Function KeepAlives() As Integer
        ' Each request the adapter program receives is logged as one line of hex bytes, and any
        ' byte other than &HAA and &HC0 is logged alone, so a line "FD" is one keep-alive byte.
        Return IO.File.ReadAllLines(Environment.GetEnvironmentVariable("RAPTOR_ADAPTER_LOG")).Count(Function(line) line = "FD")
    End Function

    ''' <summary>Runs a check with the stand-in's port taken out of the registry.</summary>
    Private Shared Sub WithoutPort(ByVal check As Action)
        ' Opened writable. The value must exist, or DeleteValue throws; Finally restores it even
        ' when the check fails.
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(PortKey, True)
            Dim port As Object = key.GetValue(PortValue)
            key.DeleteValue(PortValue)
            Try
                check()
            Finally
                key.SetValue(PortValue, port)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheProgramStartsAndStaysOpen()
        ' The path is quoted for spaces. A program still running after four seconds is killed so
        ' that it does not outlive the test.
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
            ' Tens go in the high nibble and units in the low one: 59 gives &H59.
            Assert.Equal(CByte(&H59), form.DecimalToBCD(59))
            Assert.Equal(CByte(0), form.DecimalToBCD(0))
            Assert.Equal(CByte(&H99), form.DecimalToBCD(99))
        End Using
    End Sub

    <Fact>
    Public Sub CheckAdapterShowsThePortTypeAndFirmwareOrNoAdapter()
        Using form As Form1 = ShownForm()
            CheckAdapter(form)
            Assert.Equal(Microsoft.Win32.Registry.LocalMachine.OpenSubKey(PortKey).GetValue(PortValue), Find(Of Label)(form, "lblAdapter").Text)
            Assert.Equal("Type: Raptor II HS", Find(Of Label)(form, "lblType").Text)
            Assert.Equal("Firmware:  1. 7", Find(Of Label)(form, "lblFirmware").Text)

            ' With the value removed, the same click makes the form report that no adapter was
            ' found.
            WithoutPort(Sub() CheckAdapter(form))
            Assert.Equal("No adapter!", Find(Of Label)(form, "lblAdapter").Text)
        End Using
    End Sub

    <Fact>
    Public Sub KeepAliveRunsOnlyWhileAnAdapterIsFound()
        Using form As Form1 = ShownForm()
            Dim before As Integer = KeepAlives()
            CheckAdapter(form)
            RunMessageLoop(1200)
            ' 1.2 seconds of message loop must yield 2 to 4 keep-alives once an adapter is found.
            Assert.InRange(KeepAlives() - before, 2, 4)

            WithoutPort(Sub() CheckAdapter(form))
            ' Lets a pending tick finish before the baseline is taken, so that only keep-alives
            ' sent after the check count.
            RunMessageLoop(300)
            before = KeepAlives()
            RunMessageLoop(1200)
            Assert.Equal(before, KeepAlives())
        End Using
    End Sub

    <Fact>
    Public Sub MarkerStatusListsTheRangeSkippingMultiplesOf16()
        ' 304 is 16 × 19 and is left out. 302 and 305 get either no reply or a status other than
        ' &H80 from the adapter program, shown as FAILURE!.
        Assert.Equal({" 301   RAPTOR II/2S marker   ver. 1. 2", " 302  FAILURE!", " 303   RAPTOR 2SE marker   ver. 2. 0", " 305  FAILURE!"},
                     CheckRangeInTime("btnWeapon_status", 301, 305))
        Using form As Form1 = ShownForm()
            CheckAdapter(form)
            Assert.Empty(CheckRange(form, "btnWeapon_status", 303, 301))
        End Using
    End Sub

    <Fact>
    Public Sub StatusChecksAskForTheAdapterFirst()
        Using form As Form1 = ShownForm()
            ' Without an adapter check, each button opens a modal box titled with the program name
            ' instead of checking, and nothing is listed.
            Dim messages As List(Of String) = AnswerDialogs(Sub()
                                                                CheckRange(form, "btnWeapon_status", 1, 1)
                                                                CheckRange(form, "btnHead_status", 1, 1)
                                                            End Sub,
                                                            Function(dialog)
                                                                dialog.Close()
                                                                Return dialog.Text
                                                            End Function)
            Assert.Equal({"RAPTOR II status checker", "RAPTOR II status checker"}, messages)
            Assert.Empty(Listed(form))
        End Using
    End Sub

    <Fact>
    Public Sub DoubleClickShowsTheLastUnitInStatus()
        Using form As Form1 = ShownForm()
            CheckAdapter(form)
            CheckRange(form, "btnWeapon_status", 522, 522)
            Assert.Equal({"WeaponID:  522", "Weapon type: RAPTOR II", "Weapon firmware:  1. 2", "OK"}, ShowStatus(form))
            CheckRange(form, "btnHead_status", 33, 33)
            ' Headset 33 maps to its own type text, while 34, listed by the headset check as a 2SE
            ' weapon, leaves the type blank.
            Assert.Equal("Weapon type: RAPTOR II fejpánt", ShowStatus(form)(1))
            CheckRange(form, "btnHead_status", 34, 34)
            Assert.Equal("Weapon type:", ShowStatus(form)(1))
        End Using
    End Sub

    <Fact>
    Public Sub HeadsetStatusListsHeadsetModels()
        ' 35 and 36 get either no reply or a status other than &H80 and are listed as FAILURE!.
        Assert.Equal({" 33   RAPTOR II/2S headset   ver. 1. 3", " 34   RAPTOR 2SE weapon   ver. 2. 1", " 35  FAILURE!", " 36  FAILURE!"},
                     CheckRangeInTime("btnHead_status", 33, 36))
    End Sub

End Class
