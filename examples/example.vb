' Does the host's part: reads a cutting list, hands it to youhua, runs it and prints the layouts.
' Usage: example.exe <list file>; each line is denglu, canshu, cp, bc or yu with its fields.
Module example
    Dim walked As Boolean

    Sub Main(ByVal args() As String)
        Dim denglu() As String = Nothing
        Dim canshu() As String = Nothing
        Dim cp As New List(Of String()), bc As New List(Of String()), yu As New List(Of String())
        For Each hang As String In IO.File.ReadAllLines(args(0))
            Dim f() As String = hang.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If f.Length = 0 Then Continue For
            Select Case f(0)
                Case "denglu" : denglu = f
                Case "canshu" : canshu = f
                Case "cp" : cp.Add(f)
                Case "bc" : bc.Add(f)
                Case "yu" : yu.Add(f)
            End Select
        Next

        Dim form As New obvimex.youhua()
        AddHandler form.myjieguo.walked, Sub() walked = True
        form.denglu(denglu(1), denglu(2))
        form.canshu(Val(canshu(1)), Val(canshu(2)), Val(canshu(3)), Val(canshu(4)), Val(canshu(5)), Val(canshu(6)), Val(canshu(7)), Val(canshu(8)), Val(canshu(9)), Val(canshu(10)))
        ' canshuzongshu must come before the canshucp, canshubc and canshuyu loops, because it
        ' ReDims the arrays they fill and discards anything stored earlier; a count of n gives
        ' indexes 0 to n.
        form.canshuzongshu(cp.Count, bc.Count, yu.Count)
        For i As Integer = 0 To cp.Count - 1
            Dim f() As String = cp(i)
            ' Val reads the leading number of a field and gives 0 for text, while CBool throws on
            ' a field it cannot parse.
            form.canshucp(i, Val(f(1)), Val(f(2)), Val(f(3)), Val(f(4)), f(5), f(6), f(7), f(8), CBool(f(9)))
        Next
        For i As Integer = 0 To bc.Count - 1
            Dim f() As String = bc(i)
            form.canshubc(i, Val(f(1)), Val(f(2)), Val(f(3)), Val(f(4)), f(5), f(6), Val(f(7)), CBool(f(8)))
        Next
        For i As Integer = 0 To yu.Count - 1
            Dim f() As String = yu(i)
            form.canshuyu(i, Val(f(1)), Val(f(2)), Val(f(3)), Val(f(4)), f(5), f(6), Val(f(7)), CBool(f(8)))
        Next
        ' kaishiyouhua returns at once if its worker is already busy, so walked would then wait
        ' for that run.
        form.kaishiyouhua()
        ' DoEvents keeps pumping messages so the form's events, including the one that sets
        ' walked, can run on this thread.
        Do Until walked
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop

        Dim n As Single
        form.jieguoqian(n)
        For i As Integer = 0 To CInt(n) - 1
            ' count starts at 0 because jieguo1 leaves it untouched when the layout's first column
            ' is empty.
            Dim mark, num As Integer, count As Integer = 0
            Dim flag As Byte
            form.jieguo1(i, mark, flag, num, count)
            Dim line As String = "layout " & i & ": stock " & mark & " flag " & flag & " repeat " & num & " parts " & count & ":"
            For j As Integer = 0 To count - 1
                Dim x, y As Single
                Dim pmark, pnum As Integer
                Dim pflag As Byte
                form.jieguo2(i, j, x, y, pmark, pflag, pnum)
                line &= " " & pmark & "@" & x & "," & y & If(pflag = 1, "r", "")
            Next
            Console.WriteLine(line)
        Next
        Dim zong, kouchu, yuliao, chengpin, haocai As Single
        Dim kuaishu As Integer
        ' A zero total in bcaizong makes the Single ratios come back as infinity or NaN instead of
        ' throwing.
        form.jieguo3(zong, kouchu, yuliao, chengpin, haocai, kuaishu)
        Console.WriteLine("jieguo3: " & zong & " " & kouchu & " " & yuliao & " " & chengpin & " " & haocai & " " & kuaishu)
    End Sub
End Module
