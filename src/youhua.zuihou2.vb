' Places parts of a single type in a straight grid on one rectangular board and records what the
' board leaves over, then posts such placements into the per-board results. zuihou2 tries every
' part type unrotated and then, when rotation is allowed, rotated. It scores each grid by area
' used, piece count and usable leftover, and keeps the best grid in the shared yipaiend3 array and
' its two leftover strips in zuihou2ypyliao. zuihou3 tallies the parts already placed on board
' bcaiflag and derives the remaining demand in cpinzuihou3. It then feeds each large enough
' leftover in kaishiypyliao to zuihou4 and appends the parts and leftovers it reads back from
' yipaiend3 and zuihou4ypyliao. Both methods treat yipaiend3 and the placed-part arrays as lists
' filled from index 0, ended by the first entry whose mark is not positive.
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns the area covered by the chosen grid, or 0 when zuihou2flag is above 0 or no grid is
    ''' accepted; the whole board is first recorded as leftover 0 so that it stands when nothing is
    ''' placed.
    ''' </summary>
    Private Function zuihou2(ByVal bancaili As bancai) As Single
        Dim shang, shengxia, ijian, jkuan, Jchang, h, Kbiaoji, m As Integer
        Dim Mshuliang, Mykuan, Mzkuan, MbanyuY, MbanyuB, w, floE, huoyuliao, huoyuliaobiaoji As Single
        Dim i2, M2shang, Mshengxia, M2huoyuliao, w1, x, dd As Integer
        Dim jiange As Single
        Dim a2huo, panduan1, Chahao1, Chahao2 As Single
        ' Leftover 1 is cleared and leftover 0 defaults to the whole board: mark 2 when it has
        ' positive size, upgraded to mark 1 when both sides reach yuliaoxianding.
        zuihou2ypyliao(1).mark = 0
        zuihou2ypyliao(0).mark = 0
        If bancaili.chang > 0 And bancaili.kuan > 0 Then
            zuihou2ypyliao(0).mark = 2
            zuihou2ypyliao(0).chang = bancaili.chang
            zuihou2ypyliao(0).kuan = bancaili.kuan
            zuihou2ypyliao(0).x = bancaili.x
            zuihou2ypyliao(0).y = bancaili.y
        End If
        If bancaili.chang >= yuliaoxianding And bancaili.kuan >= yuliaoxianding Then
            zuihou2ypyliao(0).mark = 1
            zuihou2ypyliao(0).chang = bancaili.chang
            zuihou2ypyliao(0).kuan = bancaili.kuan
            zuihou2ypyliao(0).x = bancaili.x
            zuihou2ypyliao(0).y = bancaili.y
        End If
        ' The search runs only when zuihou2flag is 0 or below; otherwise the function returns its
        ' default 0 with just the whole-board leftover set.
        If zuihou2flag <= 0 Then
            Chahao1 = 0.00
            floE = 0
            Kbiaoji = 0
            Dim Mhang As Integer
            Dim Mlie As Integer
            Dim Mshuliang1 As Integer
            Dim yli As Integer
            Dim n1 As Integer
            Dim yici As Single
            Dim Mhuoyli As Single
            Dim Mxzhuanzuihoufanwei As bl
            Dim Mlei As Integer
            Dim shuliangbiaoji As Integer
            huoyuliaobiaoji = 0
            huoyuliao = 0
            a2huo = 0
            yici = 0
            ' dd holds the piece count of the best grid so far; starting it at 10000 makes the
            ' count term in panduan1 large for the first candidate.
            jiange = zongjianju
            dd = 10000
            With bancaili
                Mxzhuanzuihoufanwei.chang = .chang
                Mxzhuanzuihoufanwei.kuan = .kuan
                ' Under xunhuan = 2 coordinates are measured from the origin, otherwise from the
                ' board's own x and y; the same choice is made twice with the same result.
                If xunhuan = 2 Then
                    MbanyuY = 0
                    MbanyuB = 0
                Else
                    MbanyuY = .x
                    MbanyuB = .y
                End If
                If xunhuan = 2 Then
                    MbanyuY = 0
                    MbanyuB = 0
                Else
                    MbanyuY = .x
                    MbanyuB = .y
                End If
                ' Clears the marks of the previous result, stopping at the first empty entry by
                ' pushing h past the loop bound.
                For h = 0 To ypcpinY - 1
                    If yipaiend3(h).mark > 0 Then
                        yipaiend3(h).mark = 0
                    Else
                        h = ypcpinY + 1
                    End If
                Next h
                If Mxzhuanzuihoufanwei.chang > 0 And Mxzhuanzuihoufanwei.kuan > 0 Then

                    ' Unrotated pass: part chang runs along the board's chang and part kuan along
                    ' its kuan, with types taken in kxcpin order.
                    For Mlie = 0 To cplei - 1
                        ' When bolitingzhi is 0 the search stops at once and keeps whatever was
                        ' chosen so far.
                        If bolitingzhi = 0 Then
                            Exit For
                        End If
                        ' kxcpin marks are 1-based indexes into cpin.
                        shang = kxcpin(Mlie).mark - 1
                        ' The pass ends at the first entry whose kuan exceeds the board's kuan;
                        ' later entries are not examined.
                        If kxcpin(Mlie).kuan > Mxzhuanzuihoufanwei.kuan Then
                            Mlie = cplei + 1
                            Exit For
                        End If
                        If cpin(shang).chang <= Mxzhuanzuihoufanwei.chang And cpin(shang).kuan <= Mxzhuanzuihoufanwei.kuan _
                           And cpin(shang).shu > 0 Then
                            ' Counts allow kerf jufeng between neighbours but not after the last:
                            ' board kuan 1000, part kuan 200, jufeng 5 gives Int(1005/205) = 4
                            ' rows, and Mykuan = 1005 Mod 205 − 5 = 180, the strip left after 4
                            ' rows and 4 cuts, since 4×200 + 4×5 = 820 and 1000 − 820 = 180.
                            jkuan = Int((Mxzhuanzuihoufanwei.kuan + jufeng) / (cpin(shang).kuan + jufeng))
                            Jchang = Int((Mxzhuanzuihoufanwei.chang + jufeng) / (cpin(shang).chang + jufeng))
                            Mykuan = (Mxzhuanzuihoufanwei.kuan + jufeng) Mod (cpin(shang).kuan + jufeng) - jufeng
                            Mzkuan = (Mxzhuanzuihoufanwei.chang + jufeng) Mod (cpin(shang).chang + jufeng) - jufeng
                            ' A remainder within 0.001 of a full part size, as floating-point Mod
                            ' can give, is treated as no leftover.
                            If Math.Abs(cpin(shang).kuan - Mykuan) < 0.001 Then
                                Mykuan = 0
                            End If
                            If Math.Abs(cpin(shang).chang - Mzkuan) < 0.001 Then
                                Mzkuan = 0
                            End If
                            ' In manual mode, a leftover width between shoudongmin and shoudongmax
                            ' makes this direction cut one fewer row, which widens that leftover by
                            ' one part and one gap.
                            If shoudongflag = 1 And Mykuan >= shoudongmin And Mykuan <= shoudongmax Then
                                jkuan = jkuan - 1
                                Mykuan = Mykuan + cpin(shang).kuan + jufeng
                            End If
                            If shoudongflag = 1 And Mzkuan >= shoudongmin And Mzkuan <= shoudongmax Then
                                Jchang = Jchang - 1
                                Mzkuan = Mzkuan + cpin(shang).chang + jufeng
                            End If

                            ' A grid needs at least one row and one column, which manual mode can
                            ' remove.
                            If Jchang > 0 And jkuan > 0 Then
                                Mhuoyli = 0
                                ' yli is how many of this type are already placed elsewhere;
                                ' zuihoushu4 adds to the count only for the type indexed by
                                ' zuihoushu4biao.
                                yli = linshicpin(shang).shu + linshicpin1(shang).shu
                                If shang = zuihoushu4biao Then
                                    yli = yli + zuihoushu4
                                End If
                                If yli < cpin(shang).shu Then
                                    Mshuliang1 = (Jchang * jkuan)
                                    ' When the grid holds more than the remaining demand it is cut
                                    ' back to whole columns: with 4 rows and 7 still needed,
                                    ' Int(7/4) = 1 column of 4 is kept; with only 3 needed, the
                                    ' else branch places a single column of 3. Leftover sizes are
                                    ' recomputed from the new counts, which gives the same value
                                    ' as the Mod form above.
                                    If Mshuliang1 > cpin(shang).shu - yli Then
                                        Mshuliang1 = cpin(shang).shu - yli
                                        If Int(Mshuliang1 / jkuan) >= 1 Then
                                            Jchang = Int(Mshuliang1 / jkuan)
                                            Mshuliang1 = jkuan * Jchang
                                            Mzkuan = Mxzhuanzuihoufanwei.chang - (cpin(shang).chang + jufeng) * Jchang
                                        Else
                                            jkuan = Mshuliang1
                                            Jchang = 1
                                            Mykuan = Mxzhuanzuihoufanwei.kuan - (cpin(shang).kuan + jufeng) * jkuan
                                            Mzkuan = Mxzhuanzuihoufanwei.chang - (cpin(shang).chang + jufeng)
                                        End If
                                    End If
                                    ' Mhuoyli is the covered area, count times part area.
                                    If jkuan > 0 Then
                                        For h = 0 To Mshuliang1 - 1
                                            Mhuoyli = Mhuoyli + cpin(shang).chang * cpin(shang).kuan
                                        Next h
                                    End If
                                    ' Chahao2 is plain usage of the board; panduan1 adds the drop
                                    ' in piece count against the best so far, weighted by
                                    ' zongjianju, so the score and the stored Chahao1 differ by
                                    ' that term.
                                    Chahao2 = Mhuoyli / (.chang * .kuan)
                                    panduan1 = ((dd - Mshuliang1) * jiange + Mhuoyli) / (.chang * .kuan)
                                    huoyuliao = 0
                                    yici = 0
                                    ' Leftover bonus: strip 0 (full chang by Mykuan) counts when
                                    ' usable, and then strip 1 (Mzkuan by the kuan left beside
                                    ' strip 0); if strip 0 is not usable, strip 1 is counted
                                    ' across the whole kuan. The sum is scaled to the board area
                                    ' and given one third weight.
                                    If Mykuan >= yuliaoxianding And Mxzhuanzuihoufanwei.chang > yuliaoxianding Then
                                        huoyuliao = huoyuliao + Mxzhuanzuihoufanwei.chang * Mykuan
                                        If Mzkuan >= yuliaoxianding And Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding Then
                                            huoyuliao = huoyuliao + (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng) * Mzkuan
                                        End If
                                    ElseIf Mzkuan >= yuliaoxianding And Mxzhuanzuihoufanwei.kuan > yuliaoxianding Then
                                        huoyuliao = huoyuliao + Mxzhuanzuihoufanwei.kuan * Mzkuan
                                    End If
                                    huoyuliao = huoyuliao / (.chang * .kuan) / 3
                                    ' With moushiflag 0 the bonus is off for both the candidate
                                    ' and the stored best.
                                    If moushiflag = 0 Then
                                        huoyuliao = 0
                                        huoyuliaobiaoji = 0
                                    End If
                                    ' A higher score wins; an equal score replaces only a rotated
                                    ' best (Kbiaoji 1) and only when zonghongflag is 0. Grids of
                                    ' dangekuai parts or more are never accepted.
                                    If (panduan1 + huoyuliao > Chahao1 + huoyuliaobiaoji Or (panduan1 + huoyuliao = Chahao1 + huoyuliaobiaoji And zonghongflag = 0 And Kbiaoji = 1)) _
                                                       And Mshuliang1 <= dangekuai - 1 Then
                                        ' Saves the winner's count, usage, area, bonus and
                                        ' orientation (Kbiaoji 0 for unrotated) for later
                                        ' comparisons.
                                        dd = Mshuliang1
                                        Chahao1 = Chahao2
                                        floE = Mhuoyli
                                        huoyuliaobiaoji = huoyuliao
                                        Kbiaoji = 0
                                        ' Leftover 0 is the strip beyond the rows, the full chang
                                        ' long; leftover 1 sits beyond the columns and spans the
                                        ' kuan left beside strip 0 and its cut.
                                        zuihou2ypyliao(0).chang = Mxzhuanzuihoufanwei.chang
                                        zuihou2ypyliao(0).kuan = Mykuan
                                        zuihou2ypyliao(0).x = MbanyuY
                                        zuihou2ypyliao(0).y = MbanyuB + jkuan * (cpin(shang).kuan + jufeng)
                                        zuihou2ypyliao(1).chang = Mzkuan
                                        zuihou2ypyliao(1).kuan = Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng
                                        zuihou2ypyliao(1).x = MbanyuY + Jchang * (cpin(shang).chang + jufeng)
                                        zuihou2ypyliao(1).y = MbanyuB
                                        ' Mark 1 is a leftover with both sides large enough to
                                        ' reuse, mark 2 one that is recorded but too small.
                                        If Mykuan >= yuliaoxianding And Mxzhuanzuihoufanwei.chang > yuliaoxianding Then
                                            zuihou2ypyliao(0).mark = 1
                                            If Mzkuan >= yuliaoxianding And (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding) Then
                                                zuihou2ypyliao(1).mark = 1
                                            Else
                                                zuihou2ypyliao(1).mark = 2
                                            End If
                                        Else
                                            zuihou2ypyliao(0).mark = 2
                                            If Mzkuan >= yuliaoxianding And (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding) Then
                                                zuihou2ypyliao(1).mark = 1
                                            Else
                                                zuihou2ypyliao(1).mark = 2
                                            End If
                                        End If
                                        ' The earlier winner's entries are cleared before this
                                        ' grid is written over them.
                                        For h = 0 To ypcpinY - 1
                                            If yipaiend3(h).mark > 0 Then
                                                yipaiend3(h).mark = 0
                                            Else
                                                h = ypcpinY + 1
                                            End If
                                        Next h
                                        m = 0
                                        ' Parts are written column by column from index 0; mark is
                                        ' the 1-based type and flag 0 means unrotated.
                                        For i2 = 0 To Jchang - 1
                                            For ijian = 0 To jkuan - 1
                                                If Mshuliang1 > 0 Then
                                                    yipaiend3(m).mark = shang + 1
                                                    yipaiend3(m).x = MbanyuY + (cpin(shang).chang + jufeng) * i2
                                                    yipaiend3(m).y = MbanyuB + (cpin(shang).kuan + jufeng) * ijian
                                                    yipaiend3(m).flag = 0
                                                    Mshuliang1 = Mshuliang1 - 1
                                                    m = m + 1
                                                End If
                                            Next
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If

                ' Rotated pass: runs only when xuanzhuanflag is 0 and banyuxuanzhanflag is the
                ' string "False"; part chang runs along the board's kuan, types are taken in
                ' cxcpin order, and only types whose yesno is "False" qualify.
                If Mxzhuanzuihoufanwei.chang > 0 And Mxzhuanzuihoufanwei.kuan > 0 And xuanzhuanflag = 0 And banyuxuanzhanflag = "False" Then
                    For Mlie = 0 To cplei - 1
                        If bolitingzhi = 0 Then
                            Exit For
                        End If
                        shang = cxcpin(Mlie).mark - 1
                        ' Setting Mlie past the bound ends the loop after this iteration, which is
                        ' still evaluated.
                        If cxcpin(Mlie).chang > Mxzhuanzuihoufanwei.kuan Then
                            Mlie = cplei + 1
                        End If
                        If cpin(shang).kuan <= Mxzhuanzuihoufanwei.chang And cpin(shang).chang <= Mxzhuanzuihoufanwei.kuan _
                           And cpin(shang).shu > 0 And cpin(shang).yesno = "False" Then
                            jkuan = Int((Mxzhuanzuihoufanwei.kuan + jufeng) / (cpin(shang).chang + jufeng))
                            Jchang = Int((Mxzhuanzuihoufanwei.chang + jufeng) / (cpin(shang).kuan + jufeng))
                            Mykuan = (Mxzhuanzuihoufanwei.kuan + jufeng) Mod (cpin(shang).chang + jufeng) - jufeng
                            Mzkuan = (Mxzhuanzuihoufanwei.chang + jufeng) Mod (cpin(shang).kuan + jufeng) - jufeng
                            If Math.Abs(cpin(shang).chang - Mykuan) < 0.001 Then
                                Mykuan = 0
                            End If
                            If Math.Abs(cpin(shang).kuan - Mzkuan) < 0.001 Then
                                Mzkuan = 0
                            End If
                            If shoudongflag = 1 And Mykuan >= shoudongmin And Mykuan <= shoudongmax Then
                                jkuan = jkuan - 1
                                Mykuan = Mykuan + cpin(shang).chang + jufeng
                            End If
                            If shoudongflag = 1 And Mzkuan >= shoudongmin And Mzkuan <= shoudongmax Then
                                Jchang = Jchang - 1
                                Mzkuan = Mzkuan + cpin(shang).kuan + jufeng
                            End If

                            If Jchang > 0 And jkuan > 0 Then
                                Mhuoyli = 0
                                shuliangbiaoji = linshicpin(shang).shu + linshicpin1(shang).shu
                                If shang = zuihoushu4biao Then
                                    shuliangbiaoji = shuliangbiaoji + zuihoushu4
                                End If
                                If shuliangbiaoji < cpin(shang).shu Then
                                    Mshuliang1 = (Jchang * jkuan)
                                    If Mshuliang1 > cpin(shang).shu - shuliangbiaoji Then
                                        Mshuliang1 = cpin(shang).shu - shuliangbiaoji
                                        If Int(Mshuliang1 / jkuan) >= 1 Then
                                            Jchang = Int(Mshuliang1 / jkuan)
                                            Mzkuan = Mxzhuanzuihoufanwei.chang - (cpin(shang).kuan + jufeng) * Jchang
                                            Mshuliang1 = jkuan * Jchang
                                        Else
                                            jkuan = Mshuliang1
                                            Jchang = 1
                                            Mykuan = Mxzhuanzuihoufanwei.kuan - (cpin(shang).chang + jufeng) * jkuan
                                            Mzkuan = Mxzhuanzuihoufanwei.chang - (cpin(shang).kuan + jufeng)
                                        End If
                                    End If
                                    If jkuan > 0 Then
                                        For h = 0 To Mshuliang1 - 1
                                            Mhuoyli = Mhuoyli + cpin(shang).chang * cpin(shang).kuan
                                        Next h
                                    End If
                                    Chahao2 = Mhuoyli / (.chang * .kuan)
                                    panduan1 = ((dd - Mshuliang1) * jiange + Mhuoyli) / (.chang * .kuan)
                                    huoyuliao = 0
                                    If Mykuan >= yuliaoxianding And Mxzhuanzuihoufanwei.chang > yuliaoxianding Then
                                        huoyuliao = huoyuliao + Mxzhuanzuihoufanwei.chang * Mykuan
                                        If Mzkuan >= yuliaoxianding And Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding Then
                                            huoyuliao = huoyuliao + (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng) * Mzkuan
                                        End If
                                    ElseIf Mzkuan >= yuliaoxianding And Mxzhuanzuihoufanwei.kuan > yuliaoxianding Then
                                        huoyuliao = huoyuliao + Mxzhuanzuihoufanwei.kuan * Mzkuan
                                    End If
                                    huoyuliao = huoyuliao / (.chang * .kuan) / 3
                                    If moushiflag = 0 Then
                                        huoyuliao = 0
                                        huoyuliaobiaoji = 0
                                    End If
                                    ' Here an equal score replaces only an unrotated best (Kbiaoji
                                    ' 0) and only when zonghongflag is 1, so zonghongflag picks
                                    ' which orientation wins ties.
                                    If (panduan1 + huoyuliao > Chahao1 + huoyuliaobiaoji Or (panduan1 + huoyuliao = Chahao1 + huoyuliaobiaoji And zonghongflag = 1 And Kbiaoji = 0)) _
                                                         And Mshuliang1 <= dangekuai - 1 Then
                                        dd = Mshuliang1
                                        Chahao1 = Chahao2
                                        floE = Mhuoyli
                                        huoyuliaobiaoji = huoyuliao
                                        Kbiaoji = 1
                                        zuihou2ypyliao(0).chang = Mxzhuanzuihoufanwei.chang
                                        zuihou2ypyliao(0).kuan = Mykuan
                                        zuihou2ypyliao(0).x = MbanyuY
                                        ' Offsets use rotated sizes: rows step by part chang plus
                                        ' jufeng, columns by part kuan plus jufeng.
                                        zuihou2ypyliao(0).y = MbanyuB + jkuan * (cpin(shang).chang + jufeng)
                                        zuihou2ypyliao(1).chang = Mzkuan
                                        zuihou2ypyliao(1).kuan = Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng
                                        zuihou2ypyliao(1).x = MbanyuY + Jchang * (cpin(shang).kuan + jufeng)
                                        zuihou2ypyliao(1).y = MbanyuB
                                        If Mykuan >= yuliaoxianding And Mxzhuanzuihoufanwei.chang > yuliaoxianding Then
                                            zuihou2ypyliao(0).mark = 1
                                            If Mzkuan >= yuliaoxianding And (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding) Then
                                                zuihou2ypyliao(1).mark = 1
                                            Else
                                                zuihou2ypyliao(1).mark = 2
                                            End If
                                        Else
                                            zuihou2ypyliao(0).mark = 2
                                            If Mzkuan >= yuliaoxianding And (Mxzhuanzuihoufanwei.kuan - Mykuan - jufeng > yuliaoxianding) Then
                                                zuihou2ypyliao(1).mark = 1
                                            Else
                                                zuihou2ypyliao(1).mark = 2
                                            End If
                                        End If
                                        For h = 0 To ypcpinY - 1
                                            If yipaiend3(h).mark > 0 Then
                                                yipaiend3(h).mark = 0
                                            Else
                                                h = ypcpinY + 1
                                            End If
                                        Next h
                                        m = 0
                                        For i2 = 0 To Jchang - 1
                                            For ijian = 0 To jkuan - 1
                                                If Mshuliang1 > 0 Then
                                                    yipaiend3(m).mark = shang + 1
                                                    yipaiend3(m).x = MbanyuY + (cpin(shang).kuan + jufeng) * i2
                                                    yipaiend3(m).y = MbanyuB + (cpin(shang).chang + jufeng) * ijian
                                                    ' flag 1 marks the part as rotated.
                                                    yipaiend3(m).flag = 1
                                                    Mshuliang1 = Mshuliang1 - 1
                                                    m = m + 1
                                                End If
                                            Next
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End With
            ' Returns the winning grid's covered area, 0 if none passed.
            zuihou2 = floE
        End If
    End Function
    ''' <summary>
    ''' Adds parts into leftovers of board bcaiflag: counts what is placed, takes the area of the
    ''' last mdcpin type still in demand, and tries each bigger leftover through zuihou4.
    ''' </summary>
    Private Sub zuihou3()
        Dim yes As Boolean
        Dim a, zuighoutiaoshu, biao1, biao2, i, zuixiao, xiang As Integer
        Dim mianji, z, tmianji As Single
        Dim banyu As bancai
        ' New leftovers are appended from slot 16 upward, since the counter is raised before each
        ' write.
        zuighoutiaoshu = 15
        yuliaozuihou = 0
        ' Tallies placed parts per type into num of slot ypcpinY + mark, and records in
        ' paiwanchenpinjihao the first empty slot, where new parts will be appended.
        For i = 0 To ypcpinY - 1
            If (ypcpin(bcaiflag, i).mark > 0) Then
                ypcpin(bcaiflag, ypcpinY + ypcpin(bcaiflag, i).mark).num = ypcpin(bcaiflag, ypcpinY + ypcpin(bcaiflag, i).mark).num + 1
            Else
                paiwanchenpinjihao = i
                i = ypcpinY + 1
            End If
        Next
        ' cpinzuihou3 holds remaining demand per type; slot ypcpinY + 1 + i matches mark i + 1.
        For i = 0 To cplei - 1
            cpinzuihou3(i).shu = cpin(i).shu - ypcpin(bcaiflag, ypcpinY + 1 + i).num
        Next
        ' mianji is the area of the first type, scanning mdcpin from its last entry, that still
        ' has demand; it stays 0 if none does, and leftovers must exceed it to be tried.
        For i = 0 To cplei - 1
            If (cpinzuihou3(mdcpin(cplei - 1 - i).mark - 1).shu > 0) Then
                mianji = mdcpin(cplei - 1 - i).chang * mdcpin(cplei - 1 - i).kuan
                i = cplei + 1
            End If
        Next
        For i = 0 To ypcpinyuY - 1
            ' The first 21 slots are always scanned; past them the scan stops at the first empty
            ' slot. Leftovers appended beyond the current index are reached later in this loop.
            If (i > 20 And kaishiypyliao(bcaiflag, i).mark = 0) Then
                Exit For
            End If
            If (kaishiypyliao(bcaiflag, i).mark > 0) Then
                If (kaishiypyliao(bcaiflag, i).chang * kaishiypyliao(bcaiflag, i).kuan > mianji) Then
                    banyu.chang = kaishiypyliao(bcaiflag, i).chang
                    banyu.kuan = kaishiypyliao(bcaiflag, i).kuan
                    banyu.x = kaishiypyliao(bcaiflag, i).x
                    banyu.y = kaishiypyliao(bcaiflag, i).y
                    ' zuihou4 is run on a copy of the leftover; its outcome is read back from
                    ' yipaiend3 and zuihou4ypyliao.
                    zuihou4(banyu)
                    ' If yipaiend3 starts with a part, the leftover is used up and the new
                    ' leftovers are appended; Math.Min keeps the index within the array, so once
                    ' it reaches ypcpinyuY − 1 later leftovers overwrite that last slot.
                    If yipaiend3(0).mark > 0 Then
                        kaishiypyliao(bcaiflag, i).mark = 0
                        If zuihou4ypyliao(0).mark > 0 Then
                            zuighoutiaoshu = Math.Min(zuighoutiaoshu + 1, ypcpinyuY - 1)
                            yuliaozuihou = zuighoutiaoshu
                            kaishiypyliao(bcaiflag, zuighoutiaoshu) = zuihou4ypyliao(0)
                        End If
                        If zuihou4ypyliao(1).mark > 0 Then
                            zuighoutiaoshu = Math.Min(zuighoutiaoshu + 1, ypcpinyuY - 1)
                            yuliaozuihou = zuighoutiaoshu
                            kaishiypyliao(bcaiflag, zuighoutiaoshu) = zuihou4ypyliao(1)
                        End If
                    End If
                    If zuighoutiaoshu > ypcpinyuY - 1 Then
                        zuighoutiaoshu = ypcpinyuY - 1
                        yuliaozuihou = zuighoutiaoshu
                    End If
                    ' Copies the placed parts after the last placed entry, lowering the remaining
                    ' demand of the first entry's type once per copy, then advances
                    ' paiwanchenpinjihao by the number copied.
                    For a = 0 To ypcpinY - 1
                        If yipaiend3(a).mark > 0 Then
                            ypcpin(bcaiflag, paiwanchenpinjihao + a) = yipaiend3(a)
                            cpinzuihou3(yipaiend3(0).mark - 1).shu = cpinzuihou3(yipaiend3(0).mark - 1).shu - 1
                        Else
                            paiwanchenpinjihao = paiwanchenpinjihao + a
                            a = ypcpinY + 1
                        End If
                    Next
                End If
            End If
        Next
    End Sub

End Class
