' Splits the products, boards and offcuts into groups that share the same thickness and colour
' key, then prepares one group at a time for layout. kaishiqian builds the key list zhongleizong
' and appends, for each key, product, board and offcut lists to parallel collections, so index i
' in each of them belongs to key i. It also lays out two grid rows per group. paiban1 and
' chushihua read the group chosen by kkkkzl from those collections, so kaishiqian must run first.
' They copy that group into the working arrays, build orderings by area, length and width, and
' gather the boards and offcuts whose yesno is "True".
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    Public Sub kaishiqian()

        ' The first product's key is added unchecked; a key is hou's text followed directly by
        ' yanse, so thickness 18 and colour "A" give "18A".
        If dacpleizhen > 0 Then
            zhongleizong.Add(dacpinzhenzhen(0).hou.ToString() + dacpinzhenzhen(0).yanse).ToString()


        End If
        Dim flag As Integer
        Dim flag1 As Integer
        Dim yllllyl As ArrayList
        Dim cppp As chanping
        Dim bpcai As bancai
        Dim ypyuliao As yuliao1
        Dim lsk As Single
        Dim yanse2 As String
        Dim cp, bc, yl, yuanshicp, yuanshibc, yuanshiyl As ArrayList
        ' Adds each remaining product's key only if no equal string is already listed, so
        ' zhongleizong holds every distinct key once, in order of first appearance.
        For i = 1 To dacpleizhen - 1
            flag = 0
            For j = 0 To zhongleizong.Count - 1

                If (dacpinzhenzhen(i).hou.ToString() + dacpinzhenzhen(i).yanse.ToString) = (zhongleizong(j).ToString) Then
                    flag = 1
                End If
            Next
            If flag = 0 Then
                zhongleizong.Add(dacpinzhenzhen(i).hou.ToString() + dacpinzhenzhen(i).yanse).ToString()


            End If
        Next
        ' Each pass builds the product, board and offcut lists for key i and appends them, so the
        ' outer lists stay aligned with zhongleizong.
        For i = 0 To zhongleizong.Count - 1
            cp = New ArrayList
            bc = New ArrayList
            yl = New ArrayList
            yuanshicp = New ArrayList
            yuanshibc = New ArrayList
            yuanshiyl = New ArrayList
            yanse2 = zhongleizong(i).ToString()
            ' flag1 stays 0 only when xuanzhuanflag is 0 and no product has yesno set and no board
            ' or offcut has wenli set. The scans cover all items, not just this group, so one
            ' flagged item anywhere keeps every group's dimensions as entered.
            If xuanzhuanflag = 0 Then
                flag1 = 0
            Else
                flag1 = 1
            End If
            For j = 0 To dacpleizhen - 1
                If (dacpinzhenzhen(j).yesno) Then
                    flag1 = 1
                    ' Pushing j past the upper bound ends the loop after the first hit, because
                    ' Next increments j and the bound test then fails.
                    j = dacpleizhen + 2
                End If


            Next
            For j = 0 To dabclei1 - 1

                If dabcaizhenzhen(j).wenli Then
                    flag1 = 1
                    j = dabclei1 + 2
                End If
            Next
            For j = 0 To dayulei1 - 1
                If dayuliaozhenzhen(j).wenli Then
                    flag1 = 1
                    j = dayulei1 + 2
                End If
            Next
            For j = 0 To dacpleizhen - 1
                If (dacpinzhenzhen(j).hou.ToString() + dacpinzhenzhen(j).yanse.ToString) = (yanse2) Then
                    cppp = dacpinzhenzhen(j)
                    ' xishu is the longer side over the shorter, so it is at least 1; a 1200 by
                    ' 400 part gets 3 either way round.
                    If cppp.chang > cppp.kuan Then
                        cppp.xishu = cppp.chang / cppp.kuan
                    Else
                        cppp.xishu = cppp.kuan / cppp.chang
                    End If
                    ' Added to the yuanshi list before the possible swap below.
                    yuanshicp.Add(cppp)

                    ' Turns each unflagged product so chang is the longer side: chang 400, kuan
                    ' 1200 becomes chang 1200, kuan 400.
                    If xuanzhuanflag = 0 And flag1 = 0 Then
                        If cppp.chang < cppp.kuan And Not CBool(cppp.yesno) Then
                            lsk = cppp.chang
                            cppp.chang = cppp.kuan
                            cppp.kuan = lsk

                        End If
                    End If
                    ' Written back at the same index j, so dacpinzhen carries the possibly swapped
                    ' dimensions for later code.
                    dacpinzhen(j) = cppp
                    cp.Add(cppp)


                End If
            Next

            cpdazong.Add(cp)
            yuanshicpdazong.Add(yuanshicp)

            For j = 0 To dabclei1 - 1

                If (dabcaizhenzhen(j).hou.ToString() + dabcaizhenzhen(j).yanse.ToString) = (zhongleizong(i).ToString) Then
                    bpcai = dabcaizhenzhen(j)
                    yuanshibc.Add(bpcai)
                    ' Boards are turned long side first with no per-item yesno test, unlike
                    ' products.
                    If flag1 = 0 Then
                        If bpcai.chang < bpcai.kuan Then
                            lsk = bpcai.chang
                            bpcai.chang = bpcai.kuan
                            bpcai.kuan = lsk

                        End If
                    End If

                    ' dabcaizhen receives the board at its own index j, the same way dacpinzhen
                    ' does for products.
                    dabcaizhen(j) = bpcai
                    bc.Add(bpcai)
                End If
            Next
            yuanshiypdazong.Add(yuanshibc)

            ypdazong.Add(bc)
            For j = 0 To dayulei1 - 1


                ' Offcuts are matched and turned the same way as boards, with the result stored
                ' back into dayuliaozhen.
                If (dayuliaozhenzhen(j).hou.ToString() + dayuliaozhenzhen(j).yanse.ToString) = (zhongleizong(i).ToString) Then
                    ypyuliao = dayuliaozhenzhen(j)

                    yuanshiyl.Add(ypyuliao)
                    If flag1 = 0 Then
                        If ypyuliao.chang < ypyuliao.kuan Then
                            lsk = ypyuliao.chang
                            ypyuliao.chang = ypyuliao.kuan
                            ypyuliao.kuan = lsk

                        End If
                    End If
                    yl.Add(ypyuliao)
                    dayuliaozhen(j) = ypyuliao
                End If
            Next
            yuanshiyldazong.Add(yuanshiyl)
            yldazong.Add(yl)

        Next

        ' Five entries per group, indexed like zhongleizong: the kept plan and its offcuts, empty
        ' until jisuan keeps one, and three counters starting at zero.
        For i = 0 To zhongleizong.Count - 1

            ypcpinzong.Add(New ArrayList)
            ypcpinzongyu.Add(New ArrayList)
            ypcpinzongyouhua.Add(0)
            ypcpinzongkouchu.Add(0)
            ypcpinzongyuliao.Add(0)

        Next

        yllllyl = New ArrayList
        ' Two rows per group plus one: with two groups there are five rows, rows 0 and 2 for
        ' headers, rows 1 and 3 in blue, and row 4 left over.
        DataGridView1.RowCount = zhongleizong.Count * 2 + 1
        For i = 0 To zhongleizong.Count - 1
            yllllyl = cpdazong(i)
            ' Every key came from a product, so each group's product list has at least one entry,
            ' and its first item supplies the header text.
            cppp = yllllyl(0)
            DataGridView1(0, i * 2 + 1).Style.ForeColor = Color.Blue

            DataGridView1(0, i * 2).Style.Font = New Font("宋体", 12)
            DataGridView1(0, i * 2 + 1).Style.Font = New Font("宋体", 10)

            ' Header text built from the group's yanse and hou.
            DataGridView1(0, i * 2).Value = "材料：" + cppp.yanse + "   厚度" + CStr(cppp.hou)


        Next
    End Sub
    Public Sub paibanyu()


    End Sub
    Public Sub paiban1()
        Dim a As Integer
        Dim cp As New ArrayList
        Dim bc As New ArrayList
        Dim yl As New ArrayList
        Dim lsk As Double

        ' kkkkzl picks the group; the three lists must already exist from kaishiqian.
        cp = cpdazong(kkkkzl)
        bc = ypdazong(kkkkzl)
        yl = yldazong(kkkkzl)

        ' cpleizhen, bclei1 and yulei1 become the group's counts, and every loop below is bounded
        ' by them.
        cpleizhen = cp.Count
        bclei1 = bc.Count
        yulei1 = yl.Count

        cplei = cpleizhen
        ' A ReDim bound is the upper index, so each array gets count plus one slots. Preserve
        ' keeps existing entries up to that bound, so slots not overwritten below keep values from
        ' the previous group.
        ReDim Preserve cpin(cplei), cpinzuihou3(cplei), cunchucpin(cplei)
        ReDim Preserve cuncpinzhen(cplei)
        ReDim Preserve cpinzhen(cplei)
        ReDim Preserve cpinhenzhen(cplei)
        ' These two-dimensional arrays are recreated empty on every call, because there is no
        ' Preserve.
        ReDim cuncpinyong(cplei, cplei)
        ReDim cpinyong(cplei, cplei)
        ReDim Preserve linshicpin(cplei)
        ReDim Preserve linshicpin1(cplei)
        ReDim Preserve linshicpin2(cplei)
        ReDim Preserve linshicpin3(cplei)
        ReDim Preserve cdcpin(cplei)
        ReDim Preserve cxcpin(cplei)

        ReDim Preserve kdcpin(cplei)
        ReDim Preserve kxcpin(cplei)
        ReDim Preserve mdcpin(cplei)
        ReDim Preserve mdcpinyong(cplei)
        ReDim Preserve mdcpincun(cplei)


        ReDim Preserve bcai1(bclei1)

        ReDim Preserve yuliao2(yulei1)
        ReDim Preserve bcaihenzhen(bclei1)
        ReDim Preserve yuliaohenzhen(yulei1)
        ReDim Preserve bcaicun(bclei1)
        ReDim Preserve yuliaocun(yulei1)



        If cpleizhen > 0 Then
            For j = 0 To cpleizhen - 1
                cpinzhen(j) = cp(j)
            Next
        End If

        For j = 0 To bclei1 - 1
            bcai1(j) = bc(j)
        Next


        For j = 0 To yulei1 - 1
            yuliao2(j) = yl(j)
        Next
        ' The henzhen arrays get copies of the loaded group before any orientation change,
        ' alongside the working arrays.
        For j = 0 To yulei1 - 1
            yuliaohenzhen(j) = yuliao2(j)
        Next
        For j = 0 To bclei1 - 1
            bcaihenzhen(j) = bcai1(j)
        Next
        For j = 0 To cpleizhen - 1
            cpinhenzhen(j) = cpinzhen(j)
        Next

        If xuanzhuanflag = 0 Then


            a = 0
            For j = 0 To cplei - 1
                If cpinzhen(j).yesno Then
                    a = 1
                End If

            Next
            For j = 0 To bclei1 - 1
                If bcai1(j).wenli Then
                    a = 1
                End If
            Next
            For j = 0 To yulei1 - 1
                If yuliao2(j).wenli Then
                    a = 1
                End If
            Next
            a = 1

            If a = 0 Then





                For i = 0 To cplei - 1
                    If (cpinzhen(i).chang < cpinzhen(i).kuan) And Not CBool(cpinzhen(i).yesno) Then

                        lsk = cpinzhen(i).chang
                        cpinzhen(i).chang = cpinzhen(i).kuan
                        cpinzhen(i).kuan = lsk

                    End If
                Next
                For i = 0 To bclei1 - 1
                    If bcai1(i).chang < bcai1(i).kuan Then

                        lsk = bcai1(i).chang
                        bcai1(i).chang = bcai1(i).kuan
                        bcai1(i).kuan = lsk

                    End If
                Next
                For i = 0 To yulei1 - 1
                    If yuliao2(i).chang < yuliao2(i).kuan Then

                        lsk = yuliao2(i).chang
                        yuliao2(i).chang = yuliao2(i).kuan
                        yuliao2(i).kuan = lsk

                    End If
                Next
            End If
        End If



        ' cpin is the source for all four orderings below, and cuncpinzhen is filled from the same
        ' values.
        For j = 0 To cpleizhen - 1
            cuncpinzhen(j) = cpinzhen(j)
            cpin(j) = cpinzhen(j)
        Next
        ' Counting-rank sort by area, largest first. Each item's slot is the number of items with
        ' a larger area, plus the number with an equal area and a smaller index. For areas 6, 10,
        ' 6, item 1 goes to slot 0, item 0 to slot 1 and item 2 to slot 2. Equal areas keep input
        ' order, each slot is filled exactly once, and the cost is n squared comparisons.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).chang * cpin(j).kuan > (cpin(i).chang * cpin(i).kuan) Then
                    flag = flag + 1
                ElseIf cpin(j).chang * cpin(j).kuan = cpin(i).chang * cpin(i).kuan And j < i Then
                    flag = flag + 1
                End If
            Next
            ' mdcpincun receives the same ordering as mdcpin.
            mdcpin(flag) = cpin(i)
            mdcpincun(flag) = cpin(i)

        Next
        ' The same ranking on chang alone fills cdcpin, longest first.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).chang > (cpin(i).chang) Then
                    flag = flag + 1
                ElseIf cpin(j).chang = cpin(i).chang And j < i Then
                    flag = flag + 1
                End If
            Next
            cdcpin(flag) = cpin(i)
        Next
        ' cxcpin is cdcpin reversed, shortest first, so items of equal length appear in reverse
        ' input order.
        For i = 0 To cplei - 1

            cxcpin(i) = cdcpin(cplei - 1 - i)

        Next


        ' The same ranking on kuan gives kdcpin widest first, and the next loop reverses it into
        ' kxcpin.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).kuan > (cpin(i).kuan) Then
                    flag = flag + 1
                ElseIf cpin(j).kuan = cpin(i).kuan And j < i Then
                    flag = flag + 1
                End If
            Next
            kdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1

            kxcpin(i) = kdcpin(cplei - 1 - i)
        Next


        ReDim Preserve bcai(bclei1), yuliao(yulei1)
        If True Then


            ' flag is not declared in this method, so these loops use a member that other code in
            ' the class can also read or set.
            flag = 0
            For i = 0 To bclei1 - 1
                ' yesno is compared with the text "True". Matching boards are packed from index 0
                ' in their original order, and bclei becomes their count.
                If bcai1(i).yesno = "True" Then

                    bcai(flag) = bcai1(i)
                    flag = flag + 1
                End If

            Next
            ' Slots of bcai at index bclei and above are not cleared, so loops over the kept
            ' boards must stop at bclei.
            bclei = flag
            flag = 0
            For i = 0 To yulei1 - 1
                ' Offcuts are filtered the same way into yuliao, with yulei as their count.
                If yuliao2(i).yesno = "True" Then

                    yuliao(flag) = yuliao2(i)
                    flag = flag + 1
                End If

            Next
            yulei = flag
        End If


    End Sub
    Public Sub paiban()
    End Sub
    '恢复初始化原始的没有优化过的数组
    Private Sub chushihua()
        Dim a As Integer
        Dim cp As New ArrayList
        Dim bc As New ArrayList
        Dim yl As New ArrayList
        Dim lsk As Double
        Dim geshu As Integer
        ' Loads group kkkkzl with the same steps as paiban1: sizing, copying, backups, the four
        ' orderings and the "True" filter.
        cp = cpdazong(kkkkzl)
        bc = ypdazong(kkkkzl)
        yl = yldazong(kkkkzl)

        cpleizhen = cp.Count
        bclei1 = bc.Count
        yulei1 = yl.Count

        cplei = cpleizhen
        ' Upper bounds equal the counts, so the arrays have count plus one slots; earlier entries
        ' past the new data stay in place.
        ReDim Preserve cpin(cplei), cpinzuihou3(cplei), cunchucpin(cplei)
        ReDim Preserve cuncpinzhen(cplei)
        ReDim Preserve cpinzhen(cplei)
        ReDim Preserve cpinhenzhen(cplei)
        ReDim cuncpinyong(cplei, cplei)
        ReDim cpinyong(cplei, cplei)
        ReDim Preserve linshicpin(cplei)
        ReDim Preserve linshicpin1(cplei)
        ReDim Preserve linshicpin2(cplei)
        ReDim Preserve linshicpin3(cplei)
        ReDim Preserve cdcpin(cplei)
        ReDim Preserve cxcpin(cplei)

        ReDim Preserve kdcpin(cplei)
        ReDim Preserve kxcpin(cplei)
        ReDim Preserve mdcpin(cplei)
        ReDim Preserve mdcpinyong(cplei)
        ReDim Preserve mdcpincun(cplei)


        ReDim Preserve bcai1(bclei1)

        ReDim Preserve yuliao2(yulei1)
        ReDim Preserve bcaihenzhen(bclei1)
        ReDim Preserve yuliaohenzhen(yulei1)
        ReDim Preserve bcaicun(bclei1)
        ReDim Preserve yuliaocun(yulei1)



        If cpleizhen > 0 Then
            For j = 0 To cpleizhen - 1
                cpinzhen(j) = cp(j)
            Next
        End If

        For j = 0 To bclei1 - 1
            bcai1(j) = bc(j)
        Next


        For j = 0 To yulei1 - 1
            yuliao2(j) = yl(j)
        Next
        For j = 0 To yulei1 - 1
            yuliaohenzhen(j) = yuliao2(j)
        Next
        For j = 0 To bclei1 - 1
            bcaihenzhen(j) = bcai1(j)
        Next
        For j = 0 To cpleizhen - 1
            cpinhenzhen(j) = cpinzhen(j)
        Next

        If xuanzhuanflag = 0 Then


            a = 0
            For j = 0 To cplei - 1
                If cpinzhen(j).yesno Then
                    a = 1
                End If

            Next
            For j = 0 To bclei1 - 1
                If bcai1(j).wenli Then
                    a = 1
                End If
            Next
            For j = 0 To yulei1 - 1
                If yuliao2(j).wenli Then
                    a = 1
                End If
            Next
            a = 1

            If a = 0 Then





                For i = 0 To cplei - 1
                    If (cpinzhen(i).chang < cpinzhen(i).kuan) And Not CBool(cpinzhen(i).yesno) Then

                        lsk = cpinzhen(i).chang
                        cpinzhen(i).chang = cpinzhen(i).kuan
                        cpinzhen(i).kuan = lsk

                    End If
                Next
                For i = 0 To bclei1 - 1
                    If bcai1(i).chang < bcai1(i).kuan Then

                        lsk = bcai1(i).chang
                        bcai1(i).chang = bcai1(i).kuan
                        bcai1(i).kuan = lsk

                    End If
                Next
                For i = 0 To yulei1 - 1
                    If yuliao2(i).chang < yuliao2(i).kuan Then

                        lsk = yuliao2(i).chang
                        yuliao2(i).chang = yuliao2(i).kuan
                        yuliao2(i).kuan = lsk

                    End If
                Next
            End If
        End If


        ' Refills cpin from cpinzhen, so the orderings below are rebuilt from the group as just
        ' loaded.
        For j = 0 To cpleizhen - 1
            cuncpinzhen(j) = cpinzhen(j)
            cpin(j) = cpinzhen(j)
        Next
        ' Area ranking with ties kept in input order, identical to paiban1; for areas 6, 10, 6 the
        ' order is item 1, item 0, item 2.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).chang * cpin(j).kuan > (cpin(i).chang * cpin(i).kuan) Then
                    flag = flag + 1
                ElseIf cpin(j).chang * cpin(j).kuan = cpin(i).chang * cpin(i).kuan And j < i Then
                    flag = flag + 1
                End If
            Next
            mdcpin(flag) = cpin(i)
            mdcpincun(flag) = cpin(i)

        Next
        ' Length ordering into cdcpin; cxcpin is its reverse.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).chang > (cpin(i).chang) Then
                    flag = flag + 1
                ElseIf cpin(j).chang = cpin(i).chang And j < i Then
                    flag = flag + 1
                End If
            Next
            cdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1

            cxcpin(i) = cdcpin(cplei - 1 - i)

        Next


        ' Width ordering into kdcpin; kxcpin is its reverse.
        For i = 0 To cplei - 1
            flag = 0
            For j = 0 To cplei - 1
                If cpin(j).kuan > (cpin(i).kuan) Then
                    flag = flag + 1
                ElseIf cpin(j).kuan = cpin(i).kuan And j < i Then
                    flag = flag + 1
                End If
            Next
            kdcpin(flag) = cpin(i)
        Next
        For i = 0 To cplei - 1

            kxcpin(i) = kdcpin(cplei - 1 - i)
        Next
        ReDim Preserve bcai(bclei1), yuliao(yulei1)


        ' Uses the local geshu as the packing counter where paiban1 uses flag, so this filter
        ' leaves that member untouched.
        geshu = 0
        For i = 0 To bclei1 - 1
            If bcai1(i).yesno = "True" Then

                bcai(geshu) = bcai1(i)
                geshu = geshu + 1
            End If

        Next
        ' bclei and yulei give how many leading entries of bcai and yuliao are valid; entries
        ' beyond those counts are left from earlier calls.
        bclei = geshu
        geshu = 0
        For i = 0 To yulei1 - 1
            If yuliao2(i).yesno = "True" Then

                yuliao(geshu) = yuliao2(i)
                geshu = geshu + 1
            End If

        Next
        yulei = geshu

    End Sub

End Class
