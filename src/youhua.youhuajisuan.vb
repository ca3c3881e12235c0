' Runs the cutting plan for the youhua form on a BackgroundWorker and lays out one board piece at
' a time. DoWork calls youhuajisuan, which loops over the kinds in zhongleizong. Its loop index is
' the shared field kkkkzl, which ProgressChanged also reads to fill the rate rows of
' DataGridView1. zuihou4 fills a single piece with a grid of the first product that fits, writing
' placements to yipaiend3 and the two leftover strips to zuihou4ypyliao. Once paiwanflagsuoyou and
' tingzhiyouhuaflag allow it, RunWorkerCompleted restores the product, board and leftover arrays
' from saved copies, rebuilds ypcpin and kaishiypyliao from ypcpinzong and ypcpinzongyu with x and
' y swapped, closes the form and calls myjieguo.onwalk.
Imports System.ComponentModel

Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the piece bancaili with a grid of one product. It takes the first entry in kdcpin
    ''' order that fits unturned and still has demand, or, when turning is allowed, the first in
    ''' cdcpin order that fits turned. Placements go to yipaiend3, where mark is the product index
    ''' plus one and flag is 1 when turned. Leftovers go to zuihou4ypyliao(0) and (1): mark 1 means
    ''' both sides reach yuliaoxianding, 2 means a smaller scrap and 0 means none.
    ''' </summary>
    Private Sub zuihou4(ByVal bancaili As bancai)
        Dim bla As bl
        ' Default result when nothing is placed: the whole piece becomes leftover 0, marked 2 if
        ' it has area and 1 if both sides reach yuliaoxianding, while leftover 1 stays empty.
        zuihou4ypyliao(1).mark = 0
        zuihou4ypyliao(0).mark = 0
        If bancaili.chang > 0 And bancaili.kuan > 0 Then
            zuihou4ypyliao(0).mark = 2
            zuihou4ypyliao(0).chang = bancaili.chang
            zuihou4ypyliao(0).kuan = bancaili.kuan
            zuihou4ypyliao(0).x = bancaili.x
            zuihou4ypyliao(0).y = bancaili.y
        End If
        If bancaili.chang >= yuliaoxianding And bancaili.kuan >= yuliaoxianding Then
            zuihou4ypyliao(0).mark = 1
            zuihou4ypyliao(0).chang = bancaili.chang
            zuihou4ypyliao(0).kuan = bancaili.kuan
            zuihou4ypyliao(0).x = bancaili.x
            zuihou4ypyliao(0).y = bancaili.y
        End If
        Dim j, m, jishu As Integer
        Dim jishu1 As Integer
        Dim zancunmin As Single
        Dim zancunmax As Single
        Dim jishu3 As Integer

        Dim proolddayu As Single
        Dim proyuanlaidayu As Single
        Dim dais, daik As Integer
        Dim i As bancai

        Dim h As Integer
        Dim jishu4 As Integer
        Dim dayuyouhua, yuzhuangtaipro As Single
        Dim daishu1, daikuan1 As Integer
        Dim jci As Integer

        Dim daxiaoao As Single

        dayuyouhua = 0
        proyuanlaidayu = 0
        yuzhuangtaipro = 0
        m = zongjianju
        jci = 10000
        i = bancaili
        bla.chang = i.chang
        bla.kuan = i.kuan
        ' zancunmin and zancunmax are the x and y origin of every placement and leftover; with
        ' xunhuan = 2 they start at 0, otherwise at the piece's own position.
        If xunhuan = 2 Then
            zancunmin = 0
            zancunmax = 0
        Else
            zancunmin = i.x
            zancunmax = i.y
        End If

        If xunhuan = 2 Then
            zancunmin = 0
            zancunmax = 0
        Else
            zancunmin = i.x
            zancunmax = i.y
        End If

        ' Clears yipaiend3 from index 0 up to the first entry already at mark 0, so used entries
        ' are taken to be contiguous from the start; setting jishu past ypcpinY ends the loop.
        For jishu = 0 To ypcpinY - 1
            If yipaiend3(jishu).mark > 0 Then
                yipaiend3(jishu).mark = 0
            Else
                jishu = ypcpinY + 1
            End If
        Next
        If bla.chang > 0 And bla.kuan > 0 Then
            For jishu = 0 To cplei - 1
                ' bolitingzhi = 0 stops the search at once and leaves the default leftover.
                If bolitingzhi = 0 Then Exit Sub
                j = kdcpin(jishu).mark - 1 '(j是长产品的排序号之一)
                ' The kdcpin entry's kuan is checked first; then the product itself must fit both
                ' sides of the piece and still have pieces left in cpinzuihou3.
                If kdcpin(jishu).kuan <= bla.kuan Then
                    If cpin(j).chang <= bla.chang And cpin(j).kuan <= bla.kuan _
                            And cpinzuihou3(j).shu > 0 Then

                        ' n pieces of width w with kerf k fit in W when n*w + (n-1)*k <= W, so n =
                        ' Int((W+k)/(w+k)) and the remainder after the last cut is (W+k) Mod (w+k)
                        ' - k. Example: W=1000, w=300, k=5 gives 3 across and 1005 Mod 305 - 5 =
                        ' 85. dais and daik are Integer, so the remainders are rounded.
                        daishu1 = Int((bla.kuan + jufeng) / (cpin(j).kuan + jufeng)) '横向摆排数目（代数）
                        daikuan1 = Int((bla.chang + jufeng) / (cpin(j).chang + jufeng)) '纵向摆排数目（代宽）
                        dais = (bla.kuan + jufeng) Mod (cpin(j).kuan + jufeng) - jufeng '余长
                        daik = (bla.chang + jufeng) Mod (cpin(j).chang + jufeng) - jufeng '余宽
                        ' A remainder equal to a full product side is treated as no remainder.
                        If Math.Abs(cpin(j).kuan - dais) < 0.001 Then dais = 0
                        If Math.Abs(cpin(j).chang - daik) < 0.001 Then daik = 0
                        ' With shoudongflag = 1, a remainder inside shoudongmin..shoudongmax is
                        ' widened by dropping one column. With the numbers above and a range of 50
                        ' to 150, 85 becomes 85+305 = 390 and 3 across becomes 2.
                        If shoudongflag = 1 And dais >= shoudongmin And dais <= shoudongmax Then
                            daishu1 = daishu1 - 1
                            dais = dais + cpin(j).kuan + jufeng
                        End If
                        If shoudongflag = 1 And daik >= shoudongmin And daik <= shoudongmax Then
                            daikuan1 = daikuan1 - 1
                            daik = daik + cpin(j).chang + jufeng
                        End If
                        ' A grid with no row or no column leaves the method with the default
                        ' leftover, so the turned pass is not tried.
                        If daikuan1 <= 0 Or daishu1 <= 0 Then Exit Sub
                        proolddayu = 0
                        ' The full grid is capped at the remaining demand. If the demand fills at
                        ' least one whole row of daishu1, the row count becomes the rounded-up
                        ' quotient and daik is measured after those rows. For example, 3 across, 4
                        ' rows and a demand of 7 give 7 pieces in 3 rows, the last row holding
                        ' one. A demand smaller than one row gives a single row of jishu4, and
                        ' both remainders are recomputed.
                        jishu4 = daikuan1 * daishu1
                        If jishu4 > cpinzuihou3(j).shu Then
                            jishu4 = cpinzuihou3(j).shu
                            If Int(jishu4 / daishu1) >= 1 Then
                                If jishu4 Mod daishu1 > 0 Then
                                    daikuan1 = Int(jishu4 / daishu1) + 1
                                Else
                                    daikuan1 = Int(jishu4 / daishu1)
                                End If
                                daik = bla.chang - (cpin(j).chang + jufeng) * daikuan1
                            Else
                                daishu1 = jishu4
                                daikuan1 = 1
                                dais = bla.kuan - (cpin(j).kuan + jufeng) * daishu1
                                daik = bla.chang - (cpin(j).chang + jufeng)

                            End If
                        End If
                        ' Scores the usable leftover area, meaning strips whose sides reach
                        ' yuliaoxianding, as a share of the piece area divided by 3; moushiflag =
                        ' 0 sets the score to zero.
                        yuzhuangtaipro = 0
                        If dais >= yuliaoxianding And bla.chang > yuliaoxianding Then
                            yuzhuangtaipro = yuzhuangtaipro + bla.chang * dais
                            If daik >= yuliaoxianding And bla.kuan - dais - jufeng > yuliaoxianding Then
                                yuzhuangtaipro = yuzhuangtaipro + (bla.kuan - dais - jufeng) * daik
                            End If
                        ElseIf daik >= yuliaoxianding And bla.kuan > yuliaoxianding Then
                            yuzhuangtaipro = yuzhuangtaipro + bla.kuan * daik
                        End If
                        yuzhuangtaipro = yuzhuangtaipro / (i.chang * i.kuan) / 3
                        If moushiflag = 0 Then
                            yuzhuangtaipro = 0
                            proyuanlaidayu = 0
                        End If

                        jci = jishu4
                        dayuyouhua = daxiaoao

                        proyuanlaidayu = yuzhuangtaipro
                        ' The piece is split into two strips. Leftover 0 runs the full chang of
                        ' the piece beside the placed columns, with width dais. Leftover 1 fills
                        ' the rest of the kuan, less one kerf, after the placed rows, with length
                        ' daik.
                        zuihou4ypyliao(0).chang = bla.chang
                        zuihou4ypyliao(0).kuan = dais
                        zuihou4ypyliao(0).x = zancunmin
                        zuihou4ypyliao(0).y = zancunmax + daishu1 * (cpin(j).kuan + jufeng)
                        zuihou4ypyliao(1).chang = daik
                        zuihou4ypyliao(1).kuan = bla.kuan - dais - jufeng
                        zuihou4ypyliao(1).x = zancunmin + daikuan1 * (cpin(j).chang + jufeng)
                        zuihou4ypyliao(1).y = zancunmax
                        ' Marks follow the same test as the score: 1 for a strip whose sides reach
                        ' yuliaoxianding, otherwise 2.
                        If dais >= yuliaoxianding And bla.chang > yuliaoxianding Then
                            zuihou4ypyliao(0).mark = 1
                            If daik >= yuliaoxianding And bla.kuan - dais - jufeng > yuliaoxianding Then
                                zuihou4ypyliao(1).mark = 1
                            Else
                                zuihou4ypyliao(1).mark = 2
                            End If
                        Else
                            zuihou4ypyliao(0).mark = 2
                            If daik >= yuliaoxianding And bla.kuan > yuliaoxianding Then
                                zuihou4ypyliao(1).mark = 1
                            Else
                                zuihou4ypyliao(1).mark = 2
                            End If
                        End If
                        For jishu5 As Integer = 0 To ypcpinY - 1
                            If yipaiend3(jishu5).mark > 0 Then
                                yipaiend3(jishu5).mark = 0
                            Else
                                jishu5 = ypcpinY + 1
                            End If
                        Next


                        ' Writes placements row by row, x stepping by chang plus kerf and y by
                        ' kuan plus kerf, and stops once jishu4 pieces are written, so with a
                        ' capped demand the last row is partial. flag 0 marks an unturned piece,
                        ' and h counts entries from index 0.
                        h = 0
                        For jishu1 = 0 To daikuan1 - 1
                            For jishu5 As Integer = 0 To daishu1 - 1
                                If jishu4 > 0 Then
                                    yipaiend3(h).mark = j + 1  '摆放成功
                                    yipaiend3(h).x = zancunmin + (cpin(j).chang + jufeng) * jishu1
                                    yipaiend3(h).y = zancunmax + (cpin(j).kuan + jufeng) * jishu5
                                    yipaiend3(h).flag = 0
                                    jishu4 = jishu4 - 1
                                    h = h + 1
                                End If
                            Next
                        Next



                        ' The first product that fits ends the method; later products in kdcpin
                        ' order are not tried.
                        Exit Sub
                    End If
                End If
            Next
        End If

        ' Turned pass, reached only when no unturned product was placed. It runs only with
        ' xuanzhuanflag = 0 and banyuxuanzhanflag equal to "False", and each product must have
        ' yesno "False". The product's chang lies along the piece's kuan, so chang and kuan swap
        ' roles throughout compared with the pass above.
        If bla.chang > 0 And bla.kuan > 0 And xuanzhuanflag = 0 And banyuxuanzhanflag = "False" Then
            For jishu = 0 To cplei - 1
                If bolitingzhi = 0 Then Exit Sub
                j = cdcpin(jishu).mark - 1 '(j是长产品的排序号之一)
                If cdcpin(jishu).chang <= bla.kuan Then
                    If cpin(j).kuan <= bla.chang And cpin(j).chang <= bla.kuan _
                             And cpinzuihou3(j).shu > 0 And cpin(j).yesno = "False" Then

                        daishu1 = Int((bla.kuan + jufeng) / (cpin(j).chang + jufeng)) '横向摆排数目（代数）
                        daikuan1 = Int((bla.chang + jufeng) / (cpin(j).kuan + jufeng)) '纵向摆排数目（代宽）
                        dais = (bla.kuan + jufeng) Mod (cpin(j).chang + jufeng) - jufeng '余长
                        daik = (bla.chang + jufeng) Mod (cpin(j).kuan + jufeng) - jufeng '余宽

                        If Math.Abs(cpin(j).chang - dais) < 0.001 Then dais = 0
                        If Math.Abs(cpin(j).kuan - daik) < 0.001 Then daik = 0
                        If shoudongflag = 1 And dais >= shoudongmin And dais <= shoudongmax Then
                            daishu1 = daishu1 - 1
                            dais = dais + cpin(j).chang + jufeng
                        End If
                        If shoudongflag = 1 And daik >= shoudongmin And daik <= shoudongmax Then
                            daikuan1 = daikuan1 - 1
                            daik = daik + cpin(j).kuan + jufeng
                        End If
                        ' Here a zero grid leaves the loop, which also ends the method with the
                        ' default leftover.
                        If daikuan1 <= 0 Or daishu1 <= 0 Then Exit For
                        proolddayu = 0
                        jishu4 = daikuan1 * daishu1
                        If jishu4 > cpinzuihou3(j).shu Then
                            jishu4 = cpinzuihou3(j).shu
                            If Int(jishu4 / daishu1) >= 1 Then
                                If jishu4 Mod daishu1 > 0 Then
                                    daikuan1 = Int(jishu4 / daishu1) + 1
                                Else
                                    daikuan1 = Int(jishu4 / daishu1)
                                End If
                                daik = bla.chang - (cpin(j).kuan + jufeng) * daikuan1
                            Else
                                daishu1 = jishu4
                                daikuan1 = 1
                                dais = bla.kuan - (cpin(j).chang + jufeng) * daishu1
                                daik = bla.chang - (cpin(j).kuan + jufeng)

                            End If
                        End If
                        yuzhuangtaipro = 0
                        If dais >= yuliaoxianding And bla.chang > yuliaoxianding Then
                            yuzhuangtaipro = yuzhuangtaipro + bla.chang * dais
                            If daik >= yuliaoxianding And bla.kuan - dais - jufeng > yuliaoxianding Then
                                yuzhuangtaipro = yuzhuangtaipro + (bla.kuan - dais - jufeng) * daik
                            End If
                        ElseIf daik >= yuliaoxianding And bla.kuan > yuliaoxianding Then
                            yuzhuangtaipro = yuzhuangtaipro + bla.kuan * daik
                        End If
                        yuzhuangtaipro = yuzhuangtaipro / (i.chang * i.kuan) / 3
                        If moushiflag = 0 Then
                            yuzhuangtaipro = 0
                            proyuanlaidayu = 0
                        End If
                        proyuanlaidayu = yuzhuangtaipro
                        zuihou4ypyliao(0).chang = bla.chang
                        zuihou4ypyliao(0).kuan = dais
                        zuihou4ypyliao(0).x = zancunmin
                        zuihou4ypyliao(0).y = zancunmax + daishu1 * (cpin(j).chang + jufeng)
                        zuihou4ypyliao(1).chang = daik
                        zuihou4ypyliao(1).kuan = bla.kuan - dais - jufeng
                        zuihou4ypyliao(1).x = zancunmin + daikuan1 * (cpin(j).kuan + jufeng)
                        zuihou4ypyliao(1).y = zancunmax
                        If dais >= yuliaoxianding And bla.chang > yuliaoxianding Then
                            zuihou4ypyliao(0).mark = 1
                            If daik >= yuliaoxianding And bla.kuan - dais - jufeng > yuliaoxianding Then
                                zuihou4ypyliao(1).mark = 1
                            Else
                                zuihou4ypyliao(1).mark = 2
                            End If
                        Else
                            zuihou4ypyliao(0).mark = 2
                            If daik >= yuliaoxianding And bla.kuan > yuliaoxianding Then
                                zuihou4ypyliao(1).mark = 1
                            Else
                                zuihou4ypyliao(1).mark = 2
                            End If
                        End If
                        For jishu5 As Integer = 0 To ypcpinY - 1
                            If yipaiend3(jishu5).mark > 0 Then
                                yipaiend3(jishu5).mark = 0
                            Else
                                jishu5 = ypcpinY + 1
                            End If
                        Next
                        jishu3 = 0
                        ' Same fill as the unturned pass with the sides swapped; flag 1 marks
                        ' these pieces as turned and jishu3 counts entries from index 0.
                        For jishu1 = 0 To daikuan1 - 1
                            For jishu5 As Integer = 0 To daishu1 - 1
                                If jishu4 > 0 Then
                                    yipaiend3(jishu3).mark = j + 1  '摆放成功
                                    yipaiend3(jishu3).x = zancunmin + (cpin(j).kuan + jufeng) * jishu1
                                    yipaiend3(jishu3).y = zancunmax + (cpin(j).chang + jufeng) * jishu5
                                    yipaiend3(jishu3).flag = 1
                                    jishu4 = jishu4 - 1
                                    jishu3 = jishu3 + 1
                                End If
                            Next
                        Next
                        Exit Sub
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Plans each kind that kaishiqian built, in one pass: on the leftovers first when
    ''' yuliaojiarflag is set, then on the boards, which youhuajisuanyu reads in place of the
    ''' leftovers. jisuan keeps the kind's plan, and paiwanflagsuoyou tells RunWorkerCompleted
    ''' that every kind is done.
    ''' </summary>
    Private Sub youhuajisuan()
        Dim i As Integer
        Dim yuliaocunfang() As yuliao1
        Dim yuleicunfang As Integer
        ' Stays 0 until every kind is done, so RunWorkerCompleted returns early if the loop does
        ' not finish.
        paiwanflagsuoyou = 0
        ' kkkkzl is a shared field rather than a local, so ProgressChanged can read how far the
        ' loop has come.
        For kkkkzl = 0 To zhongleizong.Count - 1
            Call kaishi()
            ' youhuajisuanyu adds to what a row holds, so the previous kind's rows are cleared.
            Array.Clear(ypcpin, 0, ypcpin.Length)
            ' bcaiflag is the next free row of ypcpin, and it advances as pieces are planned.
            bcaiflag = 0
            If yuliaojiarflag <> 0 Then Call youhuajisuanyu()
            If bolidaoyuliaoflag = 1 Then
                ' The boards are planned through the leftover path. yuliao and yulei are saved,
                ' replaced with a field-by-field copy of bcai, and restored afterwards so the next
                ' kind sees the real leftovers. ReDim yuliao(bclei) makes bclei+1 entries, and the
                ' last stays empty.
                yuliaocunfang = yuliao
                yuleicunfang = yulei
                ReDim yuliao(bclei)
                For i = 0 To bclei - 1
                    yuliao(i).chang = bcai(i).chang
                    yuliao(i).kuan = bcai(i).kuan
                    yuliao(i).shu = bcai(i).shu
                    yuliao(i).mark = bcai(i).mark
                    yuliao(i).hou = bcai(i).hou
                    yuliao(i).yesno = bcai(i).yesno
                    yuliao(i).leiji = bcai(i).leiji
                    yuliao(i).x = bcai(i).x
                    yuliao(i).y = bcai(i).y
                    yuliao(i).danjia = bcai(i).danjia
                    yuliao(i).biaoji = bcai(i).biaoji
                    yuliao(i).yanse = bcai(i).yanse
                    yuliao(i).wenli = bcai(i).wenli
                Next
                yulei = bclei
                ' i keeps the first row the board pass will write, so the loop below marks only
                ' rows cut from boards.
                i = bcaiflag
                Call youhuajisuanyu()
                ' Rows cut from boards: ypcpinY + 1 is the board's index in bcai, and the flag is
                ' not 5.
                For i = i To bcaiflag - 1
                    ypcpin(i, ypcpinY + 2).mark = 1
                Next
                yuliao = yuliaocunfang
                yulei = yuleicunfang
            End If
            ' paiwanflag is set before jisuan(0) records this kind's plan.
            paiwanflag = 1
            Call jisuan(0)
        Next
        paiwanflagsuoyou = 1
    End Sub
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Call youhuajisuan()
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, _
    ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles _
    BackgroundWorker1.ProgressChanged
        ' The percentage reported by the worker drives the bar directly.
        ProgressBar1.Value = e.ProgressPercentage

        Dim jishue As Integer
        ' Errors from here on, such as writing to a grid row that does not exist, are skipped
        ' rather than raised.
        On Error Resume Next
        ' Each kind owns two grid rows, and its rate goes in the second one, row 2k+1. Every kind
        ' up to kkkkzl is rewritten on each report; a rate of 0.87345 shows as 87.3450.
        For jishue = 0 To kkkkzl
            DataGridView1.Item(0, jishue * 2 + 1).Value = "优化率：" & Format(ypcpinzongyouhua(jishue) * 100, "0.0000")

        Next
        ' The button is enabled only once the last kind has reported. The report carries its kind,
        ' since kkkkzl may have moved on by the time it arrives.
        If e.UserState = zhongleizong.Count - 1 Then Button1.Enabled = True
    End Sub


    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, _
        ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _
        BackgroundWorker1.RunWorkerCompleted
        '更新完成后，组合
        If paiwanflagsuoyou = 0 Then
            bcaiflag = 0
            Exit Sub
        End If
        If tingzhiyouhuaflag = 0 Then
            bcaiflag = 0
            Exit Sub
        End If

        ' The product, board and leftover arrays and their counts are restored from the saved
        ' dacpinzhen, dabcaizhen and dayuliaozhen copies; ReDim makes one more slot than the
        ' count, left empty.
        ReDim cpin(dacpleizhen), cpinhenzhen(dacpleizhen)
        ReDim bcai(dabclei1), yuliao(dayulei1)
        cplei = dacpleizhen
        bclei = dabclei1
        yulei = dayulei1
        Dim jishu, jishu1, jishu2 As Integer
        Dim shuyuan3 As Single
        Dim ArrRow1, arrrow2 As ArrayList
        Dim arrcpin3, arrcpinyuliao3 As ArrayList
        For jishu = 0 To cplei - 1
            cpin(jishu) = dacpinzhen(jishu)
            cpinhenzhen(jishu) = dacpinzhen(jishu)
        Next
        For jishu = 0 To bclei - 1
            bcai(jishu) = dabcaizhen(jishu)
        Next
        For jishu = 0 To yulei - 1
            yuliao(jishu) = dayuliaozhen(jishu)

        Next
        bcaiflag = 0
        ' ypcpinzong holds one list per kind, each containing one list of 6000 cells per piece,
        ' and ypcpinzongyu holds the matching lists of 16 leftovers. They are copied back into
        ' ypcpin and kaishiypyliao in order, with bcaiflag numbering the rows across all kinds.
        For jishu = 0 To ypcpinzong.Count - 1

            ArrRow1 = New ArrayList
            arrrow2 = New ArrayList
            ArrRow1 = ypcpinzong(jishu)
            arrrow2 = ypcpinzongyu(jishu)
            For jishu1 = 0 To ArrRow1.Count - 1
                arrcpin3 = New ArrayList
                arrcpinyuliao3 = New ArrayList
                arrcpin3 = ArrRow1(jishu1)
                arrcpinyuliao3 = arrrow2(jishu1)
                ' Each cell's flag is flipped between 0 and 1 and its x and y are swapped, turning
                ' the plan into the transposed frame; a list shorter than 6000 items throws here.
                For jishu2 = 0 To 5999
                    ypcpin(bcaiflag, jishu2) = arrcpin3.Item(jishu2)
                    If ypcpin(bcaiflag, jishu2).flag = 0 Then
                        ypcpin(bcaiflag, jishu2).flag = 1
                    Else
                        ypcpin(bcaiflag, jishu2).flag = 0
                    End If
                    shuyuan3 = ypcpin(bcaiflag, jishu2).x
                    ypcpin(bcaiflag, jishu2).x = ypcpin(bcaiflag, jishu2).y
                    ypcpin(bcaiflag, jishu2).y = shuyuan3
                Next
                ' Leftovers are transposed the same way, swapping chang with kuan and x with y.
                For jishu2 = 0 To 15
                    kaishiypyliao(bcaiflag, jishu2) = arrcpinyuliao3.Item(jishu2)
                    shuyuan3 = kaishiypyliao(bcaiflag, jishu2).chang
                    kaishiypyliao(bcaiflag, jishu2).chang = kaishiypyliao(bcaiflag, jishu2).kuan
                    kaishiypyliao(bcaiflag, jishu2).kuan = shuyuan3
                    shuyuan3 = kaishiypyliao(bcaiflag, jishu2).x
                    kaishiypyliao(bcaiflag, jishu2).x = kaishiypyliao(bcaiflag, jishu2).y
                    kaishiypyliao(bcaiflag, jishu2).y = shuyuan3

                Next

                bcaiflag = bcaiflag + 1
            Next

        Next
        ' When zhuceflag differs from the fixed string, bcaiflag is set to 2 so only rows 0 and 1
        ' count. With more than four rows, rows 2 to bcaiflag-3 are also wiped. Each wiped row has
        ' its cells reset up to the first unmarked one, where setting jishu2 to 10000 ends the Do
        ' loop, and num cleared in cells 5002 to 5999.
        If zhuceflag <> "123fghfghdf45OJRENU97QN9AHAH/AJE\ADF6" Then
            If bcaiflag > 4 Then
                For jishu = 2 To bcaiflag - 3
                    jishu2 = 0
                    Do
                        If ypcpin(jishu, jishu2).mark > 0 Then
                            ypcpin(jishu, jishu2).mark = 0
                            ypcpin(jishu, jishu2).x = 0
                            ypcpin(jishu, jishu2).y = 0
                            ypcpin(jishu, jishu2).flag = 0
                            ypcpin(jishu, jishu2).num = 0
                        Else
                            jishu2 = 10000
                        End If
                        jishu2 = jishu2 + 1
                    Loop While (jishu2 <= 4999)
                    For jishu2 = 5002 To 5999
                        ypcpin(jishu, jishu2).num = 0
                    Next

                Next
            End If
            bcaiflag = 2
        End If

        ' The form closes before myjieguo.onwalk runs with the rebuilt rows.
        Me.Close()
        Call myjieguo.onwalk()


    End Sub

    ''' <summary>
    ''' Calls myjieguo.onwalk directly, without rebuilding ypcpin first.
    ''' </summary>
    Public Sub ceshi()
        Call myjieguo.onwalk()
    End Sub
End Class
