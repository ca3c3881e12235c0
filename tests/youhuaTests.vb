Imports obvimex

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Drives youhua as its host does: canshu*, kaishiyouhua, messages pumped until myjieguo.walked,
' then the jieguo* results. A part, board or leftover is written "chang kuan shu cailiao".
Public Class youhuaTests
    Const licenceport As Integer = 28461

    ' Mono's WindowsFormsSynchronizationContext posts to the thread that first made one, so every
    ' run is made on one thread that lives as long as the tests.
    Private Shared ReadOnly runs As New Concurrent.BlockingCollection(Of Action)
    ''' <summary>
    ''' Shared initializers run in declaration order, so runs already exists when StartUi's thread
    ''' starts reading it; the thread starts the first time the class is touched, before any OnUi
    ''' call.
    ''' </summary>
    Private Shared ReadOnly ui As Thread = StartUi()

    Private Shared Function StartUi() As Thread
        Dim t As New Thread(
            Sub()
                ' Installed before any form exists, so posts made by forms built in later runs
                ' come back to this thread; the loop then blocks between runs and never ends,
                ' because runs is never marked complete.
                SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                For Each a As Action In runs.GetConsumingEnumerable()
                    a()
                Next
            End Sub)
        ' A background thread, so its endless loop does not keep the test process alive after the
        ' last test.
        t.IsBackground = True
        ' The apartment can only be set before Start; Windows Forms controls expect a
        ' single-threaded apartment.
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ' Runs a on the UI thread, waits for it and throws what it threw.
    Private Shared Sub OnUi(ByVal a As Action)
        ' Without the catch an Assert failure would end the UI loop and leave done unset, so the
        ' caller would wait forever; instead the exception is carried back and thrown on the
        ' calling thread.
        Dim fault As Exception = Nothing
        Dim done As New ManualResetEventSlim()
        runs.Add(
            Sub()
                Try
                    a()
                Catch ex As Exception
                    fault = ex
                End Try
                done.Set()
            End Sub)
        ' Waits with no timeout, so a run can only be bounded by its own code, as Run's two-minute
        ' loop is.
        done.Wait()
        If fault IsNot Nothing Then Throw fault
    End Sub

    ''' <summary>
    ''' The before action runs after walked is hooked but before any canshu call, press clicks
    ''' Button1 whenever it is enabled, and twice starts the run a second time at once; it returns
    ''' the form once walked is seen, or fails after two minutes.
    ''' </summary>
    Private Shared Function Run(ByVal parts() As String, ByVal boards() As String, ByVal leftovers() As String, Optional ByVal before As Action(Of youhua) = Nothing, Optional ByVal press As Boolean = False, Optional ByVal twice As Boolean = False) As youhua
        Dim form As youhua = Nothing
        OnUi(
            Sub()
                form = New youhua()
                Dim walked As Boolean = False
                ' Hooked before kaishiyouhua, so a walked raised during that call is not missed.
                AddHandler form.myjieguo.walked, Sub() walked = True
                If before IsNot Nothing Then before(form)
                ' Only the sixth argument varies: 1 when leftovers are given, otherwise 0.
                form.canshu(4, 0, 0, 0, 200, If(leftovers.Length > 0, 1, 0), 0, 0, 0, 0)
                form.canshuzongshu(parts.Length, boards.Length, leftovers.Length)
                For i As Integer = 0 To parts.Length - 1
                    ' Split with no delimiter cuts on spaces, so "600 400 2 white" gives 600, 400
                    ' and 2 through Val, thickness 18 and material "white".
                    Dim f() As String = Split(parts(i))
                    form.canshucp(i, Val(f(0)), Val(f(1)), Val(f(2)), 18, f(3), "", "", "", False)
                Next
                For i As Integer = 0 To boards.Length - 1
                    Dim f() As String = Split(boards(i))
                    form.canshubc(i, Val(f(0)), Val(f(1)), Val(f(2)), 18, f(3), "", 0, False)
                Next
                For i As Integer = 0 To leftovers.Length - 1
                    Dim f() As String = Split(leftovers(i))
                    form.canshuyu(i, Val(f(0)), Val(f(1)), Val(f(2)), 18, f(3), "", 0, False)
                Next
                ' kaishiyouhua returns before the plan is done; the loop below pumps messages so
                ' the run's posted work proceeds on this thread.
                form.kaishiyouhua()
                If twice Then form.kaishiyouhua()
                Dim button As Button = form.Controls("Button1")
                Dim limit As Date = Now.AddMinutes(2)
                ' DoEvents handles posted work, and the short Sleep keeps the wait from spinning
                ' flat out.
                Do Until walked OrElse Now > limit
                    If press AndAlso button.Enabled Then button.PerformClick()
                    Application.DoEvents()
                    Thread.Sleep(5)
                Loop
                Assert.True(walked, "myjieguo.walked was not raised")
            End Sub)
        Return form
    End Function

    ' Checks that every placement lies inside its stock and overlaps no other one, and returns the
    ' pieces cut of each part mark (repeat counts included). Turning is allowed, so the stock lies
    ' with its long side as chang; after a run x runs across its kuan and y along its chang, and
    ' flag 1 turns the part.
    Private Shared Function Cut(ByVal form As youhua, ByVal parts() As String, ByVal boards() As String, ByVal leftovers() As String) As Integer()
        ' Marks are 1-based, so the array has parts.Length + 1 slots and slot 0 stays 0; this is
        ' why the expected arrays in the tests start with 0.
        Dim counts(parts.Length) As Integer
        Dim n As Single
        form.jieguoqian(n)
        For i As Integer = 0 To CInt(n) - 1
            Dim mark, num As Integer, count As Integer = 0
            Dim flag As Byte
            form.jieguo1(i, mark, flag, num, count)
            If count = 0 Then Continue For
            ' Flag 5 means a leftover, indexed by mark as it stands; any other flag means a board,
            ' indexed by mark - 1. A first row with mark 0 and flag 5 is therefore leftovers(0).
            Dim stock() As String = Split(If(flag = 5, leftovers(mark), boards(mark - 1)))
            ' A stock entered as "700 1000" gives kuan 700 and chang 1000, the same as "1000 700".
            Dim kuan As Single = Math.Min(Val(stock(0)), Val(stock(1))), chang As Single = Math.Max(Val(stock(0)), Val(stock(1)))
            Dim rects As New List(Of Single())
            For j As Integer = 0 To count - 1
                Dim x, y As Single
                Dim pmark, pnum As Integer
                Dim pflag As Byte
                form.jieguo2(i, j, x, y, pmark, pflag, pnum)
                Dim part() As String = Split(parts(pmark - 1))
                ' Flag 1 swaps the sides: part "600 400" turned gives w 400 and h 600.
                Dim w As Single = If(pflag = 1, Val(part(1)), Val(part(0)))
                Dim h As Single = If(pflag = 1, Val(part(0)), Val(part(1)))
                Assert.True(x >= 0 And y >= 0 And x + w <= kuan And y + h <= chang, "layout " & i & " part " & j & " lies outside its stock")
                For Each r As Single() In rects
                    ' Strict comparisons, so parts that only share an edge pass: one at x 0 with w
                    ' 600 and the next at x 600 give 600 < 600, which is false.
                    Assert.False(x < r(0) + r(2) And r(0) < x + w And y < r(1) + r(3) And r(1) < y + h, "layout " & i & " part " & j & " overlaps another")
                Next
                rects.Add(New Single() {x, y, w, h})
                ' num is added per placement, so a placement that stands for several pieces counts
                ' all of them.
                counts(pmark) += num
            Next
        Next
        Return counts
    End Function

    Private Shared Sub AllCut(ByVal counts() As Integer, ByVal parts() As String)
        For i As Integer = 0 To parts.Length - 1
            ' Compares each part's shu with its mark's count, one slot along because marks start
            ' at 1.
            Assert.Equal(CInt(Val(Split(parts(i))(2))), counts(i + 1))
        Next
    End Sub

    ReadOnly twokinds() As String = {"600 400 2 white", "500 300 3 white", "800 200 3 oak"}
    ReadOnly twokindsboards() As String = {"2440 1220 10 white", "2440 1220 10 oak"}
    ''' <summary>
    ''' Only white has a leftover, so oak can only be planned on its board.
    ''' </summary>
    ReadOnly twokindsleftovers() As String = {"1300 1000 1 white"}

    ReadOnly Shared licenceparts() As String = {"600 400 1 white", "600 400 1 oak", "600 400 1 ash"}
    ReadOnly Shared licenceboards() As String = {"2440 1220 1 white", "2440 1220 1 oak", "2440 1220 1 ash"}

    ' Mono reads My.Settings from the entry assembly's config only, and a test has none, so the
    ' licence test runs this program, whose app.config points the client at the stand-in: it logs
    ' in, plans three layouts and prints how many come back and how many parts were cut.
    Public Shared Sub Main()
        ' denglu is passed as the before action, so the login happens on the fresh form before any
        ' parameters are set.
        Dim form As youhua = Run(licenceparts, licenceboards, {}, Sub(f) f.denglu("user", "password"))
        Dim n, zong, kouchu, yuliao, chengpin, haocai As Single, kuaishu As Integer
        form.jieguoqian(n)
        form.jieguo3(zong, kouchu, yuliao, chengpin, haocai, kuaishu)
        ' Console.Write adds no newline, so the test can compare the whole output with "2 3".
        Console.Write(n & " " & kuaishu)
    End Sub

    Private Shared Function Host() As Diagnostics.Process
        ' Runs this same test assembly as a program under mono, so its entry point is Main above;
        ' both output streams are redirected so the test can read them.
        Dim p As Diagnostics.Process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "obvimex.tests.exe") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        p.WaitForExit(120000)
        Return p
    End Function

    <Fact>
    Public Sub DengluAsksTheLicenceStandInAndTheRunStaysUnregistered()
        ' The listener is stopped in Finally, so the port is freed even if Host throws.
        licence.Start(licenceport)
        Dim p As Diagnostics.Process
        Try
            p = Host()
        Finally
            licence.Stop()
        End Try
        Assert.Equal("2 3", p.StandardOutput.ReadToEnd())
        ' With the listener stopped, the SOAP call from denglu finds nothing on the port, so the
        ' process must fail with a WebException.
        p = Host()
        Assert.NotEqual(0, p.ExitCode)
        Assert.Contains("System.Net.WebException", p.StandardError.ReadToEnd())
    End Sub

    <Fact>
    Public Sub PlansEachMaterialOnLeftoversBeforeBoards()
        ' White parts need 2 × 600 × 400 + 3 × 500 × 300 = 930000, within the 1300 × 1000
        ' leftover; the first row must be that leftover and the second the oak board, mark 2.
        Dim form As youhua = Run(twokinds, twokindsboards, twokindsleftovers)
        AllCut(Cut(form, twokinds, twokindsboards, twokindsleftovers), twokinds)
        Dim mark, num, count As Integer, flag As Byte
        form.jieguo1(0, mark, flag, num, count)
        Assert.Equal({0, 5}, {mark, CInt(flag)})
        form.jieguo1(1, mark, flag, num, count)
        Assert.Equal(2, mark)
        Assert.NotEqual(5, CInt(flag))

        ' A leftover too small for the demand: the rest is cut from a board, in the next row.
        Dim parts() As String = {"600 400 4 white", "500 300 6 white"}
        Dim boards() As String = {"2440 1220 10 white"}
        Dim leftovers() As String = {"1000 700 1 white"}
        form = Run(parts, boards, leftovers)
        AllCut(Cut(form, parts, boards, leftovers), parts)
        form.jieguo1(0, mark, flag, num, count)
        Assert.Equal(5, CInt(flag))
        form.jieguo1(1, mark, flag, num, count)
        Assert.Equal(1, mark)
        Assert.NotEqual(5, CInt(flag))

        ' A leftover entered with its narrow side first is turned like the boards and parts.
        parts = {"450 300 4 white"}
        leftovers = {"700 1000 1 white"}
        form = Run(parts, boards, leftovers)
        AllCut(Cut(form, parts, boards, leftovers), parts)
        form.jieguo1(0, mark, flag, num, count)
        Assert.Equal({5, 4}, {CInt(flag), count})
    End Sub

    <Fact>
    Public Sub PartLargerThanEveryStockIsLeftOut()
        ' The 3000 × 1500 part is too big for 2440 × 1220 in either turn, so mark 2 gets 0 while
        ' marks 1 and 3 are cut in full.
        Dim parts() As String = {"600 400 4 white", "3000 1500 1 white", "500 300 6 white"}
        Dim boards() As String = {"2440 1220 10 white"}
        Dim counts() As Integer = Cut(Run(parts, boards, {}), parts, boards, {})
        Assert.Equal({0, 4, 0, 6}, counts)

        ' A material with no board of its own gets no layout; the others are still planned.
        parts = {"600 400 4 white", "800 200 3 oak"}
        counts = Cut(Run(parts, boards, {}), parts, boards, {})
        Assert.Equal({0, 4, 0}, counts)
    End Sub

    <Fact>
    Public Sub Button1EndsTheRunEarlyAndEveryKindKeepsAPlan()
        Dim parts As New List(Of String) From {"300 200 2 white"}
        ' Thirty oak kinds, from 123 × 91 at i = 1 to 790 × 410 at i = 30, 40 pieces each: 1200
        ' oak pieces beside 2 white.
        For i As Integer = 1 To 30
            parts.Add((100 + i * 23) & " " & (80 + i * 11) & " 40 oak")
        Next
        ' Button1 is pressed as soon as it is enabled.
        Dim form As youhua = Run(parts.ToArray(), {"2440 1220 1000 white", "2440 1220 1000 oak"}, {}, press:=True)
        Dim zong, kouchu, yuliao, chengpin, haocai As Single, kuaishu As Integer
        form.jieguo3(zong, kouchu, yuliao, chengpin, haocai, kuaishu)
        ' At least the 2 white pieces and one oak piece, but fewer than all 1202, so the run ended
        ' early yet both kinds got a layout.
        Assert.InRange(kuaishu, 3, 2 + 30 * 40 - 1)
        Dim x, y As Single, mark, num As Integer, flag As Byte
        form.jieguo2(0, 0, x, y, mark, flag, num)
        Assert.Equal(1, mark)
        form.jieguo2(1, 0, x, y, mark, flag, num)
        Assert.InRange(mark, 2, 31)
    End Sub

    <Fact>
    Public Sub SecondKaishiyouhuaWhileBusyKeepsTheRunningPlan()
        Dim parts() As String = {"700 500 5 white", "350 250 9 white"}
        Dim boards() As String = {"2440 1220 10 white"}
        Dim form As youhua = Run(parts, boards, {}, twice:=True)
        AllCut(Cut(form, parts, boards, {}), parts)
        Dim zong, kouchu, yuliao, chengpin, haocai As Single, kuaishu As Integer
        form.jieguo3(zong, kouchu, yuliao, chengpin, haocai, kuaishu)
        ' 5 + 9 = 14, each piece once, so the second call added no second plan.
        Assert.Equal(14, kuaishu)
    End Sub

    <Fact>
    Public Sub CeshiRaisesWalkedOnce()
        Dim walks As Integer = 0
        OnUi(
            Sub()
                Dim form As New youhua()
                AddHandler form.myjieguo.walked, Sub() walks += 1
                form.ceshi()
            End Sub)
        ' Read after OnUi returns with no pumping, so ceshi must raise walked before it returns.
        Assert.Equal(1, walks)
    End Sub

    <Fact>
    Public Sub PartWithCountZeroKeepsTheMarksOfTheOthers()
        Dim parts() As String = {"600 400 4 white", "500 300 0 white", "300 200 6 white"}
        Dim boards() As String = {"2440 1220 10 white"}
        Dim counts() As Integer = Cut(Run(parts, boards, {}), parts, boards, {})
        ' The count-0 part keeps mark 2, and marks 1 and 3 still get their own pieces.
        Assert.Equal({0, 4, 0, 6}, counts)
    End Sub

    <Fact>
    Public Sub Jieguo3SumsTheKeptPlansOfBothKinds()
        Dim form As youhua = Run(twokinds, twokindsboards, twokindsleftovers)
        Dim partarea, stockarea As Single, pieces As Integer
        Dim counts() As Integer = Cut(form, twokinds, twokindsboards, twokindsleftovers)
        For m As Integer = 1 To twokinds.Length
            Dim part() As String = Split(twokinds(m - 1))
            partarea += Val(part(0)) * Val(part(1)) * counts(m)
            pieces += counts(m)
        Next
        ' Assumes exactly two rows here, the white leftover and the oak board; if each has num 1,
        ' stock area is 1300000 + 2976800 = 4276800 against a part area of 1410000, a ratio of
        ' about 0.3297.
        For i As Integer = 0 To 1
            Dim mark, num, count As Integer, flag As Byte
            form.jieguo1(i, mark, flag, num, count)
            Dim stock() As String = Split(If(flag = 5, twokindsleftovers(mark), twokindsboards(mark - 1)))
            stockarea += Val(stock(0)) * Val(stock(1)) * num
        Next
        Dim zong, kouchu, yuliao, chengpin, haocai As Single, kuaishu As Integer
        form.jieguo3(zong, kouchu, yuliao, chengpin, haocai, kuaishu)
        Assert.Equal({partarea, stockarea}, {chengpin, haocai})
        Assert.Equal(pieces, kuaishu)
        ' Compared to four decimal places, since the ratio is a Single.
        Assert.Equal(partarea / stockarea, zong, 4)
        Assert.Equal(partarea / stockarea, kouchu, 4)
        Assert.InRange(yuliao, zong, 1)
    End Sub
End Class
