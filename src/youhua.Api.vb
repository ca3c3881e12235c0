' Partial form code through which callers drive a BackgroundWorker-based optimization run and read
' its results. canshu stores the run settings. canshuzongshu sizes the input arrays, and canshucp,
' canshubc and canshuyu then fill them one slot at a time. kaishiyouhua resets the result arrays
' and collections, calls kaishiqian and starts BackgroundWorker1. The jieguo functions copy
' results out of ypcpin and the per-run total arrays through ByRef arguments. chushihua1 merges
' cpinzhen entries of equal size and builds several sorted copies of the merged list.
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works on the cpleizhen entries of cpinzhen: it merges duplicates, removes entries whose
    ''' count is zero, reduces cplei to match, and fills mdcpin, mdcpinyong, cdcpin, cxcpin, kdcpin,
    ''' kxcpin and cunchucpin from the merged cpin.
    ''' </summary>
    Private Sub chushihua1()
        Dim i, j, k As Integer
        Dim d As Double
        For i = 0 To cpleizhen - 1
            cpin(i) = cpinzhen(i)
            cuncpinzhen(i) = cpinzhen(i)
        Next
        For i = 0 To cpleizhen - 1
            cuncpinyong(i, 0).mark = i + 1
            cuncpinyong(i, 0).shu = cpin(i).shu
        Next
        zhuanhuanflag = 0
        ' An entry absorbs every later entry with the same chang, kuan and yesno by adding its shu
        ' and zeroing the later one. For example, entries 1 and 4 with 500x300 and counts 2 and 3
        ' become a single entry with count 5, and entry 4 is dropped. cuncpinyong(i, j) records
        ' each absorbed mark and count so the merge can be traced back.
        For i = 0 To cpleizhen - 2
            j = 1
            For k = i + 1 To cpleizhen - 1
                If cpin(i).chang = cpin(k).chang And cpin(i).kuan = cpin(k).kuan And cpin(i).yesno = cpin(k).yesno And cpin(i).shu > 0 Then
                    cuncpinyong(i, j).mark = k + 1
                    cuncpinyong(i, j).shu = cpin(k).shu
                    cpin(i).shu = cpin(i).shu + cpin(k).shu
                    cpin(k).shu = 0
                    j = j + 1
                    zhuanhuanflag = 1
                End If
            Next
        Next
        ' Every entry left with shu 0 lowers cplei by one, including one entered with a count of
        ' 0. The marks after it move, so zhuanhuan maps them back.
        For i = 0 To cpleizhen - 1
            If cpin(i).shu = 0 Then
                cplei = cplei - 1
                zhuanhuanflag = 1
            End If
        Next
        ' Compacts the surviving entries into mdcpin. It also copies each survivor's cuncpinyong
        ' row into cpinyong, stopping at the first slot whose shu is not positive.
        j = 0
        For i = 0 To cpleizhen - 1
            If cpin(i).shu > 0 Then
                mdcpin(j) = cpin(i)
                For k = 0 To cpleizhen - 1
                    If cuncpinyong(i, k).shu > 0 Then
                        cpinyong(j, k) = cuncpinyong(i, k)
                    Else
                        ' Setting k past the loop bound ends the For loop early.
                        k = cpleizhen + 1
                    End If
                Next
                j = j + 1
            End If
        Next
        ' cpin now holds only the merged entries, renumbered so that mark runs from 1 to cplei.
        For i = 0 To cplei - 1
            cpin(i) = mdcpin(i)
            cpin(i).mark = i + 1
        Next
        ' Rank sort in descending order. Each entry's slot is the number of entries ranked ahead
        ' of it, and equal keys are ordered by index, so every slot from 0 to cplei-1 is filled
        ' exactly once. The key is chang*kuan, but it becomes chang*kuan*3/xishu when xishu
        ' exceeds 6. For example, 1000x600 with xishu 12 sorts as 150000 rather than 600000.
        For i = 0 To cplei - 1
            flag = 0
            If cpin(i).xishu > 6 Then
                For k = 0 To cplei - 1
                    If cpin(k).xishu > 6 Then
                        If cpin(k).chang * cpin(k).kuan * 3 / cpin(k).xishu > cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu Then
                            flag = flag + 1
                        Else
                            If cpin(k).chang * cpin(k).kuan * 3 / cpin(k).xishu = cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu And k < i Then
                                flag = flag + 1
                            End If
                        End If
                    Else
                        If cpin(k).chang * cpin(k).kuan > cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu Then
                            flag = flag + 1
                        Else
                            If cpin(k).chang * cpin(k).kuan = cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu And k < i Then
                                flag = flag + 1
                            End If
                        End If
                    End If
                Next
            Else
                For k = 0 To cplei - 1
                    If cpin(k).xishu > 6 Then
                        If cpin(k).chang * cpin(k).kuan * 3 / cpin(k).xishu > cpin(i).chang * cpin(i).kuan Then
                            flag = flag + 1
                        Else
                            If cpin(k).chang * cpin(k).kuan * 3 / cpin(k).xishu = cpin(i).chang * cpin(i).kuan And k < i Then
                                flag = flag + 1
                            End If
                        End If
                    Else
                        If cpin(k).chang * cpin(k).kuan > cpin(i).chang * cpin(i).kuan Then
                            flag = flag + 1
                        Else
                            If cpin(k).chang * cpin(k).kuan = cpin(i).chang * cpin(i).kuan And k < i Then
                                flag = flag + 1
                            End If
                        End If
                    End If
                Next
            End If
            ' This overwrites the compacted mdcpin from above, which is safe because cpin already
            ' holds those entries.
            mdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1
            flag = 0
            For k = 0 To cplei - 1
                If cpin(k).chang * cpin(k).kuan > cpin(i).chang * cpin(i).kuan Then
                    flag = flag + 1
                Else
                    If cpin(k).chang * cpin(k).kuan = cpin(i).chang * cpin(i).kuan And k < i Then
                        flag = flag + 1
                    End If
                End If
            Next
        Next
        ' The same rank sort using plain area as the key, so mdcpinyong runs from the largest
        ' chang*kuan to the smallest.
        For i = 0 To cplei - 1
            flag = 0
            For k = 0 To cplei - 1
                If cpin(k).chang * cpin(k).kuan > cpin(i).chang * cpin(i).kuan Then
                    flag = flag + 1
                Else
                    If cpin(k).chang * cpin(k).kuan = cpin(i).chang * cpin(i).kuan And k < i Then
                        flag = flag + 1
                    End If
                End If
            Next
            mdcpinyong(flag) = cpin(i)
        Next
        ' Sorts by chang in descending order into cdcpin. cxcpin is the same list reversed, giving
        ' ascending order.
        For i = 0 To cplei - 1
            flag = 0
            For k = 0 To cplei - 1
                If cpin(k).chang > cpin(i).chang Then
                    flag = flag + 1
                Else
                    If cpin(k).chang = cpin(i).chang And k < i Then
                        flag = flag + 1
                    End If
                End If
            Next
            cdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1
            cxcpin(i) = cdcpin(cplei - 1 - i)
        Next
        ' Sorts by kuan in descending order into kdcpin. kxcpin is its ascending reverse.
        For i = 0 To cplei - 1
            flag = 0
            For k = 0 To cplei - 1
                If cpin(k).kuan > cpin(i).kuan Then
                    flag = flag + 1
                Else
                    If cpin(k).kuan = cpin(i).kuan And k < i Then
                        flag = flag + 1
                    End If
                End If
            Next
            kdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1
            kxcpin(i) = kdcpin(cplei - 1 - i)
        Next

        ' cunchucpin keeps the merged list in its renumbered, unsorted order.
        For i = 0 To cplei - 1
            cunchucpin(i) = cpin(i)
        Next
        d = 0
        For i = 0 To cplei - 1
            d = d + cpin(i).chang * cpin(i).kuan * cpin(i).shu
        Next
    End Sub
    ''' <summary>
    ''' Copies the caller's run settings into form fields, which kaishiyouhua and the worker read
    ''' later.
    ''' </summary>
    Public Sub canshu(ByVal jufeng1 As Single, ByVal gongcha1 As Single, ByVal liubianchang1 As Single, ByVal liubiankuan1 As Single, ByVal zuixiaoyuliao1 As Single, ByVal yuliao1 As Integer, ByVal xuanzhuan1 As Integer, ByVal shoudong1 As Integer, ByVal shoudongmin1 As Single, ByVal shoudongmax1 As Single)

        jufeng = jufeng1
        gongcha = gongcha1
        liubianchang = liubianchang1
        liubiankuan = liubiankuan1
        yuliaoxianding = zuixiaoyuliao1
        yuliaojiarflag = yuliao1
        xuanzhuanflag = xuanzhuan1
        shoudongflag = shoudong1
        shoudongmin = shoudongmin1
        shoudongmax = shoudongmax1
        ' A shoudongmin of zero is replaced by 0.1.
        If shoudongmin = 0 Then
            shoudongmin = 0.1
        End If
    End Sub
    ''' <summary>
    ''' Logs in through evnenex.Service and sets zhuceflag from the result.
    ''' </summary>
    Public Sub denglu(ByVal yonghuming As String, ByVal mima As String)

        Dim ras As evnenex.Service
        '登陆
        Dim caozuo As String = ""
        Dim nchanpinzong As Integer

        bangding = "DISK-SERIAL-PLACEHOLDER"

        nchanpinzong = -10000
        ras = New evnenex.Service()
        ' A result of -1000, -10000, or any value up to 1 leaves zhuceflag as "ertt". Only a
        ' result above 1 stores the service's fanhui() value. An exception from the call is not
        ' caught here.
        nchanpinzong = ras.denglu(yonghuming, bangding, mima)
        If nchanpinzong = -1000 Then
            zhuceflag = "ertt"
            Exit Sub
        ElseIf nchanpinzong = -10000 Then

            zhuceflag = "ertt"

            Exit Sub
        ElseIf nchanpinzong > 1 Then
            zhuceflag = ras.fanhui()
        Else
            zhuceflag = "ertt"
        End If

    End Sub
    ''' <summary>
    ''' Must run before canshucp, canshubc and canshuyu, because ReDim without Preserve discards any
    ''' entries already stored. ReDim(n) creates indices 0 through n, so each array has one slot
    ''' more than its count.
    ''' </summary>
    Public Sub canshuzongshu(ByVal cplei1 As Integer, ByVal bclei As Integer, ByVal yllei As Integer)
        dacpleizhen = cplei1
        dabclei1 = bclei
        dayulei1 = yllei
        ReDim dacpinzhen(dacpleizhen)
        ReDim dabcaizhen(dabclei1)
        ReDim dayuliaozhen(dayulei1)
        ReDim dacpinzhenzhen(dacpleizhen)
        ReDim dabcaizhenzhen(dabclei1)
        ReDim dayuliaozhenzhen(dayulei1)
    End Sub
    ''' <summary>
    ''' Stores one entry at slot xuhao with a 1-based mark, so slot 0 gets mark 1.
    ''' </summary>
    Public Sub canshucp(ByVal xuhao As Integer, ByVal chang As Single, ByVal kuan As Single, ByVal shu As Single, ByVal hou As Single, ByVal cailiao As String, ByVal biaoji As String, ByVal kehu As String, ByVal bianhao As String, ByVal yesno As Boolean)
        Dim i As Integer
        i = xuhao
        dacpinzhenzhen(i).mark = i + 1
        dacpinzhenzhen(i).chang = chang
        dacpinzhenzhen(i).kuan = kuan
        dacpinzhenzhen(i).shu = shu
        dacpinzhenzhen(i).hou = hou
        dacpinzhenzhen(i).yanse = cailiao
        dacpinzhenzhen(i).dingdan = biaoji
        dacpinzhenzhen(i).kehu = kehu
        dacpinzhenzhen(i).riqi = bianhao
        dacpinzhenzhen(i).yesno = yesno
    End Sub
    Public Sub canshubc(ByVal xuhao As Integer, ByVal chang As Single, ByVal kuan As Single, ByVal shu As Single, ByVal hou As Single, ByVal cailiao As String, ByVal biaoji As String, ByVal danjia As Single, ByVal wenli As Boolean)
        Dim i As Integer
        i = xuhao
        dabcaizhenzhen(i).mark = i + 1
        dabcaizhenzhen(i).chang = chang
        dabcaizhenzhen(i).kuan = kuan
        dabcaizhenzhen(i).shu = shu
        dabcaizhenzhen(i).hou = hou
        dabcaizhenzhen(i).yanse = cailiao
        dabcaizhenzhen(i).biaoji = biaoji
        dabcaizhenzhen(i).danjia = danjia
        ' yesno is set to True no matter what the caller passes.
        dabcaizhenzhen(i).yesno = True
        dabcaizhenzhen(i).wenli = wenli
    End Sub
    Public Sub canshuyu(ByVal xuhao As Integer, ByVal chang As Single, ByVal kuan As Single, ByVal shu As Single, ByVal hou As Single, ByVal cailiao As String, ByVal biaoji As String, ByVal danjia As Single, ByVal wenli As Boolean)
        Dim i As Integer
        i = xuhao
        ' Unlike canshucp and canshubc, the mark here is the 0-based xuhao itself.
        dayuliaozhenzhen(i).mark = i
        dayuliaozhenzhen(i).chang = chang
        dayuliaozhenzhen(i).kuan = kuan
        dayuliaozhenzhen(i).shu = shu
        dayuliaozhenzhen(i).hou = hou
        dayuliaozhenzhen(i).yanse = cailiao
        dayuliaozhenzhen(i).biaoji = biaoji
        dayuliaozhenzhen(i).danjia = danjia
        dayuliaozhenzhen(i).yesno = True
        dayuliaozhenzhen(i).wenli = wenli
    End Sub
    ''' <summary>
    ''' Result values come back through the ByRef arguments, not through a return value. j is a
    ''' Single and is converted to a whole array index.
    ''' </summary>
    Public Function jieguo(ByVal i As Integer, ByVal j As Single, ByRef x As Single, ByRef y As Single, ByRef mark As Integer, ByRef flag As Byte)
        x = ypcpin(i, j).x
        y = ypcpin(i, j).y
        mark = ypcpin(i, j).mark
        flag = ypcpin(i, j).flag
    End Function
    Public Function jieguo2(ByVal i As Integer, ByVal j As Single, ByRef x As Single, ByRef y As Single, ByRef mark As Integer, ByRef flag As Byte, ByRef num As Integer)
        x = ypcpin(i, j).x
        y = ypcpin(i, j).y
        mark = ypcpin(i, j).mark
        flag = ypcpin(i, j).flag
        num = ypcpin(i, j).num
    End Function

    ''' <summary>
    ''' Each rate is a ratio of totals. For example, sumzong 90 over bcaizong 100 gives zongyouhualv
    ''' 0.9. With youhuacishu 35, slot 36 is read, and that slot exists only because kaishiyouhua
    ''' sizes these arrays with ReDim(youhuacishu + 1).
    ''' </summary>
    Public Function jieguo3(ByRef zongyouhualv As Single, ByRef kouchuyouhualv As Single, ByRef yuliaoyouhualv As Single, ByRef chengpinzongpingfang As Single, ByRef haocaizongpingfang As Single, ByRef chengpinzongkuaishu As Integer)
        ' jisuan sums the kinds' kept plans in slot youhuacishu + 1.
        chengpinzongpingfang = sumzong(youhuacishu + 1)
        haocaizongpingfang = bcaizong(youhuacishu + 1)
        chengpinzongkuaishu = zonggongkuai(youhuacishu + 1)
        zongyouhualv = sumzong(youhuacishu + 1) / bcaizong(youhuacishu + 1)
        kouchuyouhualv = sumzong2(youhuacishu + 1) / bcaizong2(youhuacishu + 1)
        yuliaoyouhualv = sumzong1(youhuacishu + 1) / bcaizong(youhuacishu + 1)
    End Function
    ''' <summary>
    ''' Reads row i of ypcpin, where slots ypcpinY to ypcpinY + 2 after the placements hold summary
    ''' values. The value placed in flag comes from the mark field of slot ypcpinY + 2.
    ''' </summary>
    Public Function jieguo1(ByVal i As Integer, ByRef mark As Integer, ByRef flag As Byte, ByRef num As Integer, ByRef int1 As Integer)

        mark = ypcpin(i, ypcpinY + 1).mark
        flag = ypcpin(i, ypcpinY + 2).mark
        num = ypcpin(i, ypcpinY).num
        ' int1 ends as the count of leading slots with a positive mark. If slot 0 is empty, int1
        ' is left as the caller passed it. The limit of 4999 matches ypcpinY - 1 when ypcpinY is
        ' 5000.
        For ii As Integer = 0 To 4999
            If ypcpin(i, ii).mark > 0 Then
                int1 = ii + 1
            Else
                ii = ypcpinY + 2000
            End If
        Next
    End Function
    ''' <summary>
    ''' Copies bcaiflag out through zhonglei.
    ''' </summary>
    Public Function jieguoqian(ByRef zhonglei As Single)
        zhonglei = bcaiflag
    End Function
    '  开始优化
    Public Sub kaishiyouhua()
        ' Starting a run while the worker is busy does nothing, so only one run is active at a
        ' time.
        If Me.BackgroundWorker1.IsBusy Then
            Exit Sub
        End If

        tingzhiyouhuaflag = 1
        yuanshicpdazong.Clear()
        yuanshiypdazong.Clear()
        yuanshiyldazong.Clear()
        cpdazong.Clear()
        ypdazong.Clear()
        yldazong.Clear()
        zhongleizong.Clear()
        ypcpinzong.Clear()

        ypcpinzongyu.Clear()

        ypcpinzongyouhua.Clear()

        ypcpinzongkouchu.Clear()

        ypcpinzongyuliao.Clear()
        Me.Show()
        kudingzonghongflag = 7
        zonghongflag = 7
        nono = 0
        kuaisujisuan = 1
        ' youhuacishu sets the size of the per-run total arrays below, along with the index of the
        ' slot that jieguo3 reads.
        youhuacishu = 35
        zuihoucanshu1 = 5
        zuihoucanshu2 = 0.97
        zuihoucanshu3 = 0.94
        zuihoucanshu4 = 14
        ypcpinX = 1000
        ypcpinY = 5000
        ypcpinY1 = 1000
        '零头
        ypcpinyuX = 1000
        ypcpinyuY = 100
        ypcpinyuY1 = 1000
        bolidaoyuliaoflag = 1
        Dim i, k, h As Integer

        ' From here to the end of the method, any runtime error moves on to the next statement
        ' instead of stopping the method.
        On Error Resume Next
        bolitingzhi = 1
        moushiflag = 0
        moushixishu = 1.6
        ReDim sumarea(youhuacishu + 1)
        ReDim sumzong(youhuacishu + 1)
        ReDim zonggongkuai(youhuacishu + 1)
        ReDim yong(youhuacishu + 1)
        ReDim bcaizong(youhuacishu + 1)
        ReDim sumarea1(youhuacishu + 1)
        ReDim sumzong1(youhuacishu + 1)
        ReDim zonggongkuai1(youhuacishu + 1)
        ReDim sumzong2(youhuacishu + 1)
        ReDim bcaizong2(youhuacishu + 1)

        ReDim bcaizong1(youhuacishu + 1)

        For h = 0 To youhuacishu - 1
            bcaizong(h) = 0
            sumzong(h) = 0
            bcaizong1(h) = 0
            sumzong1(h) = 0
            bcaizong2(h) = 0
            sumzong2(h) = 0
            sumarea(h) = 0
            zonggongkuai(h) = 0
            yong(h) = 0

        Next

        ' Clears only the rows of ypcpincun in use. Each row is cleared as long as its mark at
        ' ypcpinY + 1 is positive, and scanning stops at the first row without one, so used rows
        ' are expected to be contiguous from row 0.
        For i = 0 To ypcpinX - 1
            If ypcpincun(i, ypcpinY + 1).mark > 0 Then
                For k = 0 To ypcpinY - 1

                    If ypcpincun(i, k).mark > 0 Then
                        ypcpincun(i, k).mark = 0

                    Else
                        k = ypcpinY + 1
                    End If
                Next
                ' Zeroes num in slots ypcpinY + 1 through ypcpinY + ypcpinY1 - 1, which is 5001 to
                ' 5999 with the values set above.
                For k = 0 To ypcpinY1 - 2
                    ypcpincun(i, k + ypcpinY + 1).num = 0
                Next
                ' Clears the summary slots, including those that jieguo1 reads.
                For k = ypcpinY To ypcpinY + 8
                    ypcpincun(i, k).mark = 0
                Next
            Else
                i = ypcpinX + 1
            End If
        Next

        kaishiqian()
        zuihouyitiao = 0
        ' ProgressChanged enables Button1 once the last kind reports.
        Button1.Enabled = False
        ' The run continues on the worker thread. The result functions above read state that the
        ' worker fills in.
        Me.BackgroundWorker1.RunWorkerAsync()
    End Sub
End Class
