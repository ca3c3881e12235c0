Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plans cutting patterns one at a time until no pattern fits, stock runs out or
    ''' bolitingzhi becomes 0. For every product with demand and every stock type it tries four
    ''' strip layouts: two rotations, with the strip along either side, and 1 to tim9 pieces.
    ''' zuihou fills the two leftover rectangles beside each strip. The candidate with the
    ''' highest used share plus priority wins; when moushiflag is 1, offcut share is added to
    ''' the score. Each pass's best goes into ypcpin row bcaiflag with a repeat count. Demand
    ''' and stock are then reduced, bcaiflag advances and progress is reported through
    ''' BackgroundWorker1.
    ''' </summary>
    Private Sub youhuajisuanyu()
        Dim chline As Integer
        Dim tim2, jilu0 As Integer
        Dim bili As Single
        ' Bancaishensyu is the area the strip is laid in. Only its chang, kuan, x and y are read.
        ' For each stock type it is set to the whole sheet at origin 0,0, and x and y go back to 0
        ' between layouts, so every strip starts at the sheet's corner.
        Dim Bancaishensyu As bl
        Dim cpinhh() As chanping
        Dim linshicpin10() As Integer
        Dim P1ggg, Max11 As Single
        ' icpos is the write position while the four piece lists are joined into yipaiend on
        ' acceptance. cpinnumb is the repeat count of the committed pattern, the number of sheets
        ' cut to it. ia is the strip product, which each block's one-step loop sets equal to ii.
        Dim pxshu, ii1, icpos, cpinnumb, ia, danchipeibi As Integer
        Dim jufeng1 As Single
        ' pt is the number of strip pieces written. markjk, markji, moni and moni1 are the lengths
        ' of ypbls0, ypbls2, ypbls3 and ypbls1 for the current candidate, and their sum plus 1 is
        ' the piece total compared with kuaishu.
        Dim fenbu, i, tt, pt, i1, bbb, markjk, markji, moni, moni1, limt, tim6, fenfujue3, ic As Integer
        ' Slots 1 and 2 hold the two leftovers of the current strip; slot 0 is only cleared.
        Dim Rectline(3) As bancai
        ' jg is the fenpaixiao and Kongpaixiao row that receives the fill record of the leftover
        ' being processed. It is found by scanning for the first row whose key column has mark 0.
        Dim icflag, jie0, jg As Integer
        ' per_cutting is waste area over sheet area. It is computed three times per candidate:
        ' before any fill, after the Rectline(1) fill, and once more from tt22 at the end. In that
        ' last form, with danchipeibi 0, it equals tmp1.
        Dim per_cutting, xs, tmp1, tt1 As Single
        ' Bancaixuanzhan's chang times kuan is the denominator of every share in the scoring. A
        ' stock record with a zero side never reaches the blocks, because no product with positive
        ' area passes the area test against a zero sheet area.
        Dim Bancaixuanzhan As bancai
        ' jz is the longest strip that fits the sheet in the current layout, after the tim9 cap.
        ' yiyongshu is the strip product's count already used in this candidate, and it is 0
        ' because the counts are cleared just before it is read.
        Dim ii, fl1, fl2, fl3, fl4, yiyongshu, jz, ji, pukaiflag As Integer
        Dim tt22, P1g, P1gg, langfei, ta4 As Single
        ' ja is the strip length being tried. Each block counts it down from jz to 1, so longer
        ' strips are scored first, but a shorter one still replaces the best if its score is
        ' higher.
        Dim ja, tim1 As Integer
        ' maxcpmin is the floor that every accepted candidate's used share tmp1 must exceed. The
        ' tim1 = 0 settings set it to 0, so any candidate with positive used area can be accepted.
        Dim maxcpmin, maxcpmin0 As Single
        Dim tim3, tim10 As Integer
        ' These lists are read up to index ypcpinY + 1, so ypcpinY must not exceed 5007. ypbls
        ' below is read up to ypcpinY + 30.
        Dim ypbls1(5008), ypbls0(5008), ypbls2(5008), ypbls3(5008) As ypbl
        Dim te As ypbl
        Dim backgr, fenfujue1 As Integer
        Dim fenfujue As Single
        Dim tim9 As Integer
        ' ta1 sums youxian over every piece of the current candidate. ta2 and ta3 are youxian
        ' estimates for the two leftovers before they are filled, and ta4 collects the area that
        ' zuihou reports for the fills.
        Dim ta0, cmaxcp, perk, ta1, ta2, ta3 As Single
        ' Only row 0 of ypbls is used, and it is read up to column ypcpinY + 30.
        Dim ypbls(1, 6000) As ypbl
        ' bolitingzhi 0 means stop. It is checked here and again at every pass, product and
        ' sheet type.
        If bolitingzhi = 0 Then Exit Sub
        ' ReDim without Preserve discards the earlier contents of these arrays on every call.
        ReDim jiguozuihou11(cplei * 2)
        ' jiguozuihou1, jiguozuihou2 and jiguozuihou11 get cplei * 2 + 1 elements each, and
        ' jiguozuihou gets zuihouge + 1, so cplei and zuihouge must hold this run's values before
        ' the call.
        ReDim jiguozuihou1(cplei * 2)
        ReDim jiguozuihou2(cplei * 2)
        ReDim jiguozuihou(zuihouge)
        ReDim cpinhh(cplei)
        tim2 = 0
        tim3 = 5
        backgr = 0
        fenfujue1 = 0
        ' The leftovers of the accepted candidate, used after the commit to drop their fill
        ' records.
        Dim zuijiarect1, zuijiarect2 As bancai
        Dim fenpaixiao(,) As ypbl
        Dim Kongpaixiao(,) As ypyuliao
        ' maxcpinnumb is the offcut piece count of the stored best, and yuliaokuaishu is that of
        ' the current candidate. When score and offcut area are equal, the tie rules prefer fewer
        ' offcut pieces.
        Dim maxcpinnumb, yuliaokuaishu As Integer
        ' maxcpmin1 is the offcut area of the stored best, and cmaxcp1 below is that of the
        ' current candidate. Slot 1 of the committed kaishiypyliao row receives maxcpmin1 as its
        ' num.
        Dim maxcpmin1 As Single = 0
        Dim cmaxcp1 As Single = 0
        ' maxcp is the current candidate's offcut term and maxcf the stored best's. Each block
        ' zeroes both when moushiflag is 0, so they enter the score only when moushiflag is not 0.
        Dim maxcp As Single
        Dim maxcf As Single = 0
        maxcp = 0
        ' maxcpinnumb starts at 10000, so until a pattern is accepted the fewer-offcut-pieces tie
        ' rule counts any candidate as having fewer. A candidate has at most 16 offcut slots, so
        ' this holds for every candidate.
        maxcpinnumb = 10000
        yuliaokuaishu = 0
        maxcpmin1 = 0
        cmaxcp1 = 0
        ' fenpaixiao has one row per recorded fill: columns 0 to 999 hold pieces, and column
        ' 1002 holds the key (mark 1, x = chang, y = kuan). Kongpaixiao holds up to 8 offcuts
        ' per row in columns 0 to 7. Rows above cplei*10 - 1 are spare.
        ReDim fenpaixiao(cplei * 10 + 5, 1010)
        ' Kongpaixiao rows match fenpaixiao rows one for one, so a record's pieces and its offcuts
        ' share the same row index jg.
        ReDim Kongpaixiao(cplei * 10 + 5, 16)
        ReDim linshicpin10(cplei)
        ' youxian gets cplei + 1 elements. Only indexes 0 to cplei - 1 are filled, one per
        ' product, and every piece indexes it with its mark - 1.
        ReDim youxian(cplei)
        Dim cpinnumb0, tim11, jilu, limtt, tim8 As Integer
        For i = 0 To cplei * 10 - 1
            For tt = 0 To 1009
                fenpaixiao(i, tt).mark = 0
            Next
        Next
        For i = 0 To cplei * 10 - 1
            For tt = 0 To 15
                Kongpaixiao(i, tt).mark = 0
            Next
        Next
        For i = 0 To cplei - 1
            linshicpin10(i) = 0
        Next
        ' The clearing range is set by yipaiend alone. yipaiend1 to yipaiend3 and the four local
        ' lists are cleared only at the indexes where yipaiend holds a piece, so an entry in them
        ' beyond yipaiend's length is not touched by this loop.
        For i = 0 To ypcpinY - 1
            If yipaiend(i).mark > 0 Then
                yipaiend(i).mark = 0
                yipaiend1(i).mark = 0
                yipaiend2(i).mark = 0
                yipaiend3(i).mark = 0
                ypbls1(i).mark = 0
                ypbls0(i).mark = 0
                ypbls2(i).mark = 0
                ypbls3(i).mark = 0
            Else
                ' Setting the loop variable past the bound ends this For after Next, because
                ' the bound is evaluated only once. Every piece list in this method is packed
                ' from index 0 and ends at the first entry whose mark is 0. So only the
                ' occupied prefix needs clearing, and an entry with mark 0 in the middle would
                ' hide everything after it from every such loop.
                i = ypcpinY + 1
            End If
        Next
        For ii1 = 1 To cplei - 1
            If mdcpin(ii1).chang * mdcpin(ii1).kuan > mdcpin(0).chang * mdcpin(0).kuan * 2 / 3 Then
                fl1 = ii1 + 1
            End If
            If mdcpin(ii1).chang * mdcpin(ii1).kuan > mdcpin(0).chang * mdcpin(0).kuan * 1 / 3 Then
                fl2 = ii1 + 1
            End If
            If mdcpin(ii1).chang * mdcpin(ii1).kuan > mdcpin(0).chang * mdcpin(0).kuan * 2 / 5 Then
                fl3 = ii1 + 1
            End If
            If mdcpin(ii1).chang * mdcpin(ii1).kuan > mdcpin(0).chang * mdcpin(0).kuan * 1 / 5 Then
                fl4 = ii1 + 1
            End If
        Next
        fl1 = Int(cplei / 3)
        fl2 = Int(cplei * 2 / 3)
        xs = 0.5
        Max11 = 0.95
        limtt = 10
        pukaiflag = 1
        ' danchipeibi 0 removes the piece-count term from every per_cutting computed below.
        danchipeibi = 0
        jufeng1 = jufeng
        bili = 0.33
        ' tim9 caps the strip length at 5 pieces when there are more than 20 products, and at
        ' 10 otherwise; zuihoushuliang gets the same value. A 1220 side with 100-wide pieces
        ' and jufeng 4 would fit floor(1224 / 104) = 11, which is cut to 10 or 5.
        If cplei > 20 Then
            zuihoushuliang = 5
            tim9 = 5
        Else
            zuihoushuliang = 10
            tim9 = 10
        End If
        tim10 = 0
        dangejia = 1
        dangejiaqian = 5
        tim8 = 10
        jilu = 20
        ' Runs once, with tim1 = 0, so the tim1 = 0 settings below are the ones in force.
        For tim1 = 0 To 0
            tim11 = 1000
            dangekuai = 1000
            xunhuan = 0
            Max11 = 0.8
            kuaishu = 6 + tim1 * 1
            cpinnumb0 = Int(cplei / 3)
            kuaishu = 1000
            fenbu = 0
            If tim1 = 0 Then
                maxcpmin = 0
                maxcpmin0 = 0
                dangekuai = 1000
                fenbu = 0
                cpinnumb0 = cplei
                Max11 = 0.5
                yuxian = 10000
                jilu = 1000
                ' kuaishu caps the pieces in one pattern at 1000, and every acceptance checks
                ' it.
                kuaishu = 1000
                backgr = 1
                fenfujue = 0
            End If
            tt1 = maxcpmin
            ' tim2 is the While loop's stop flag. It is 0 while planning continues, and it is set
            ' to 1 when a pass accepts nothing or when the committed pattern's repeat count is 0.
            tim2 = 0
            tim11 = jilu
            tt1 = maxcpmin
            Max11 = 0.95
            ' Each pass finds one best pattern over every product with demand and every stock
            ' type, then commits it with a repeat count. Every commit lowers a stock count by
            ' at least 1, so the loop ends once stock runs out, a pass finds nothing or the
            ' repeat count is 0.
            While tim2 = 0
                If bolitingzhi = 0 Then Exit While
                ' tim11 enters per_cutting only multiplied by danchipeibi, which is 0 in this
                ' method. So its reset to jilu and its update on acceptance change no score
                ' computed here.
                tim11 = jilu
                ' tt1, cmaxcp and maxcf hold the best score of this pass and restart at 0; tim11
                ' restarts at jilu.
                tt1 = 0
                tmp1 = 0
                cmaxcp = 0
                maxcf = 0
                ta1 = 0
                tt22 = 0
                ' Cleared so the check after the product loop can tell whether this pass
                ' accepted anything. chline is 0 here as well, because an Integer starts at 0
                ' and chline is only ever set to 0.
                ypbls(chline, ypcpinY + 30).x = 0
                ' The fill records are emptied every pass, so a record lives only within the
                ' search for one pattern.
                For i = 0 To cplei * 10 - 1
                    For tt = 0 To 1009
                        fenpaixiao(i, tt).mark = 0
                    Next
                Next
                ' Offcut records are cleared together with the piece records, because both tables
                ' are indexed by the same row. A Kongpaixiao row therefore never keeps offcuts for
                ' a key that is gone.
                For i = 0 To cplei * 10 - 1
                    For tt = 0 To 15
                        Kongpaixiao(i, tt).mark = 0
                    Next
                Next
                zuihou1xunflag = 0
                ' zuihou1xunflag is the number of products that still have demand, recounted
                ' after the last deduction.
                For i = 0 To cplei - 1
                    If cpin(i).shu > 0 Then
                        zuihou1xunflag = zuihou1xunflag + 1
                    End If
                Next
                chline = 0
                ' zuijiarect1 and zuijiarect2 start each pass at 0 by 0. An accepted candidate
                ' overwrites both with its leftovers, and they are read only inside the commit
                ' branch, which runs only when some candidate was accepted.
                zuijiarect1.chang = 0
                zuijiarect1.kuan = 0
                zuijiarect2.chang = 0
                zuijiarect2.kuan = 0
                For i = 0 To 0
                    ' Clears the previous pass's best list in ypbls row 0, but only when that
                    ' row recorded a stock type.
                    If ypbls(i, ypcpinY + 1).mark > 0 Then
                        For tt = 0 To ypcpinY - 1
                            If ypbls(i, tt).mark > 0 Then
                                ypbls(i, tt).mark = 0
                            Else
                                tt = ypcpinY + 1
                            End If
                        Next
                    Else
                        i = 2000
                    End If
                Next
                ' pxshu counts products examined once a pattern has been found.
                pxshu = 0
                ' The outer loop picks the product that forms the strip. Each sheet type is
                ' tried for it, and zuihou fills the leftovers beside the strip.
                For ii = 0 To cplei - 1
                    ' The stop flag is checked between products and between sheet types, so a
                    ' stop request ends the search without waiting for a full pass.
                    If bolitingzhi = 0 Then Exit For
                    ' A product whose demand earlier commits used up is skipped as the strip
                    ' product. The pxshu count sits inside this If, so such a product does not
                    ' count toward flagpxianding either.
                    If cpin(ii).shu > 0 Then
                        ' Every stock type is tried for the same strip product. The best is kept
                        ' across stock types and products, because tt1, cmaxcp and maxcf reset
                        ' only at the start of a pass, so the committed pattern can use any stock
                        ' type that still has sheets.
                        For ii1 = 0 To yulei - 1
                            If bolitingzhi = 0 Then Exit For
                            ' This is the stock's grain flag, kept as text. The rotated blocks
                            ' run only when both it and the product's yesno are "False".
                            banyuxuanzhanflag = yuliao(ii1).wenli
                            ' youxian is divided by the stock area, so it is recomputed for
                            ' every sheet type.
                            For i = 0 To cplei - 1
                                ' When xishu is above 6, the area is scaled first: divided by
                                ' xishu when bbb is between 13 and 17, otherwise tripled and
                                ' divided by xishu. The clamp in each branch uses the same
                                ' scaled area.
                                If cpin(i).xishu > 6 Then
                                    If (bbb > 12 And bbb < 18) Then
                                        youxian(i) = ((cpin(i).chang * cpin(i).kuan / cpin(i).xishu - mdcpin(0).chang * mdcpin(0).kuan) / (yuliao(ii1).chang * yuliao(ii1).kuan)) * zongxishu
                                        If -youxian(i) > (cpin(i).chang * cpin(i).kuan / cpin(i).xishu / (yuliao(ii1).chang * yuliao(ii1).kuan)) Then
                                            youxian(i) = -(cpin(i).chang * cpin(i).kuan / cpin(i).xishu / (yuliao(ii1).chang * yuliao(ii1).kuan) * 4 / 5)
                                        End If
                                    Else
                                        ' Example with xishu 8: a 1000 by 800 product has a scaled
                                        ' area of 800000 * 3 / 8 = 300000. With the mdcpin(0) and
                                        ' sheet of the example below and zongxishu 1, that gives
                                        ' (300000 - 480000) / 2976800 = -0.0605. The scaled share
                                        ' 300000 / 2976800 = 0.1008 is larger, so the clamp does
                                        ' not apply.
                                        youxian(i) = ((cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu - mdcpin(0).chang * mdcpin(0).kuan) / (yuliao(ii1).chang * yuliao(ii1).kuan)) * zongxishu
                                        If -youxian(i) > (cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu / (yuliao(ii1).chang * yuliao(ii1).kuan)) Then
                                            youxian(i) = -(cpin(i).chang * cpin(i).kuan * 3 / cpin(i).xishu / (yuliao(ii1).chang * yuliao(ii1).kuan) * 4 / 5)
                                        End If
                                    End If
                                Else
                                    ' Priority of product i is (area_i - area of mdcpin(0)) /
                                    ' stock area * zongxishu, so products smaller than
                                    ' mdcpin(0) get a negative value. Example with mdcpin(0)
                                    ' at 800 by 600, a 2440 by 1220 sheet and zongxishu 1: a
                                    ' 200 by 300 product gives (60000 - 480000) / 2976800 =
                                    ' -0.141.
                                    youxian(i) = ((cpin(i).chang * cpin(i).kuan - mdcpin(0).chang * mdcpin(0).kuan) / (yuliao(ii1).chang * yuliao(ii1).kuan)) * zongxishu
                                    ' This limits the penalty. When it exceeds the product's
                                    ' own share of the sheet, it is replaced by -4/5 of that
                                    ' share, without zongxishu. In the example the share is
                                    ' 60000 / 2976800 = 0.0202, so the value becomes -0.0161.
                                    If -youxian(i) > (cpin(i).chang * cpin(i).kuan / (yuliao(ii1).chang * yuliao(ii1).kuan)) Then
                                        youxian(i) = -(cpin(i).chang * cpin(i).kuan / (yuliao(ii1).chang * yuliao(ii1).kuan) * 4 / 5)
                                    End If
                                End If
                            Next
                            ' Offcut slots 0 to 15 start empty for this sheet type.
                            For i = 0 To 15
                                kaishiypyliaolin(i).mark = 0
                            Next
                            Rectline(0).chang = 0
                            Rectline(0).kuan = 0
                            Rectline(1).chang = 0
                            Rectline(1).kuan = 0
                            Rectline(2).chang = 0
                            Rectline(2).kuan = 0
                            ' Leftover piece lists from the previous sheet type are cleared
                            ' before any block reads them.
                            For i = 0 To ypcpinY - 1
                                If yipaiend(i).mark > 0 Then
                                    yipaiend(i).mark = 0
                                Else
                                    i = ypcpinY + 1
                                End If
                            Next
                            For i = 0 To ypcpinY - 1
                                If yipaiend1(i).mark > 0 Then
                                    yipaiend1(i).mark = 0
                                Else
                                    i = ypcpinY + 1
                                End If
                            Next
                            For i = 0 To ypcpinY - 1
                                If yipaiend2(i).mark > 0 Then
                                    yipaiend2(i).mark = 0
                                Else
                                    i = ypcpinY + 1
                                End If
                            Next
                            For i = 0 To ypcpinY - 1
                                If yipaiend3(i).mark > 0 Then
                                    yipaiend3(i).mark = 0
                                Else
                                    i = ypcpinY + 1
                                End If
                            Next
                            te.mark = 0
                            ' Stock types with none left are skipped.
                            If yuliao(ii1).shu > 0 Then
                                ' This copy is what zuihou receives as the sheet and what every
                                ' share divides by. yuliao itself changes only when a pattern is
                                ' committed, by the repeat count.
                                Bancaixuanzhan.chang = yuliao(ii1).chang
                                Bancaixuanzhan.hou = yuliao(ii1).hou
                                Bancaixuanzhan.kuan = yuliao(ii1).kuan
                                Bancaixuanzhan.leiji = yuliao(ii1).leiji
                                Bancaixuanzhan.mark = yuliao(ii1).mark
                                Bancaixuanzhan.shu = yuliao(ii1).shu
                                Bancaixuanzhan.x = yuliao(ii1).x
                                Bancaixuanzhan.y = yuliao(ii1).y
                                ' Area is tested first: a product with more area than the
                                ' sheet fits in neither orientation.
                                If cpin(ii).chang * cpin(ii).kuan <= yuliao(ii1).chang * yuliao(ii1).kuan Then
                                    ' A product can pass the area test and still fail every
                                    ' block's fit check. A 2500 by 100 product on a 2440 by 1220
                                    ' sheet has area 250000, far below the sheet's 2976800, but it
                                    ' is longer than both sides, so no block places it and this
                                    ' stock type yields no candidate for it.
                                    For i = 0 To cplei - 1
                                        linshicpin1(i).shu = 0
                                    Next
                                    ' The search area is the whole sheet with origin 0,0, and
                                    ' all piece and offcut positions are measured from there.
                                    Bancaishensyu.chang = yuliao(ii1).chang
                                    Bancaishensyu.kuan = yuliao(ii1).kuan
                                    Bancaishensyu.x = 0
                                    Bancaishensyu.y = 0
                                    te.mark = 0
                                    ' Slot ypcpinY + 1 of each piece list carries the stock
                                    ' index + 1, with 0 meaning none. It travels with the list
                                    ' into yipaiend, ypbls and ypcpin, and it selects the
                                    ' stock to deduct after a commit.
                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                    For i = 0 To ypcpinY - 1
                                        If ypbls0(i).mark > 0 Then
                                            ypbls0(i).mark = 0
                                        Else
                                            i = ypcpinY + 1
                                        End If
                                    Next
                                    P1ggg = 0
                                    limt = 0
                                    kuaishulin = 0
                                    langfei1 = 0
                                    langfei2 = 0
                                    langfei3 = 0
                                    langfei = 0
                                    perk = 0
                                    fenfujue1 = 0
                                    shengyukuai = 100
                                    icflag = 0
                                    ' First block: unrotated, with the strip running along
                                    ' kuan (pieces stacked in y).
                                    If Bancaishensyu.chang > 0 And Bancaishensyu.kuan > 0 Then
                                        ' Runs once, with ia = ii.
                                        For ia = ii To ii
                                            jilu0 = 0
                                            ' Fit check with the product's chang along the
                                            ' sheet's chang.
                                            If cpin(ia).chang <= Bancaishensyu.chang And cpin(ia).kuan <= Bancaishensyu.kuan And cpin(ia).shu > 0 Then
                                                If cpin(ia).chang * cpin(ia).kuan > fenfujue Then
                                                    fenfujue1 = 1
                                                End If
                                                ' This is the longest strip that fits across kuan
                                                ' with one kerf jufeng between pieces: floor((K +
                                                ' jufeng) / (k + jufeng)). For K 1220, k 300 and
                                                ' jufeng 4 that is floor(1224 / 304) = 4. tim9 caps
                                                ' it.
                                                jz = Int((Bancaishensyu.kuan + jufeng) / (cpin(ia).kuan + jufeng))
                                                If jz > tim9 Then
                                                    jz = tim9
                                                End If
                                                ' Strip lengths are tried from longest down to 1,
                                                ' and each is scored on its own.
                                                For ja = jz To 1 Step -1
                                                    ' ta1 restarts for each strip length, so every
                                                    ' candidate's youxian sum covers only its own strip
                                                    ' and fills. The prune tests and the final score
                                                    ' then compare each candidate's own totals.
                                                    ta1 = 0
                                                    ' Offcut slots are cleared for each strip length
                                                    ' because slots 0 and 8 are set only when a leftover
                                                    ' is large enough. A slot left over from a longer
                                                    ' strip would otherwise be counted in this
                                                    ' candidate's cmaxcp1 and yuliaokuaishu.
                                                    For i = 0 To 15
                                                        kaishiypyliaolin(i).mark = 0
                                                    Next
                                                    ' Per-candidate piece counts start at zero, so yiyongshu
                                                    ' below is 0. The test then requires remaining
                                                    ' demand of at least ja, which makes pt equal to ja.
                                                    For i = 0 To cplei - 1
                                                        linshicpin(i).shu = 0
                                                        cpinhh(i).shu = 0
                                                    Next
                                                    yiyongshu = linshicpin(ia).shu
                                                    ' Because yiyongshu is 0, this requires at least ja
                                                    ' pieces of remaining demand. Example: with 3 left
                                                    ' and jz 4, ja 4 is skipped and strips of 3, 2 and 1
                                                    ' are tried.
                                                    If cpin(ia).shu - yiyongshu >= ja Then
                                                        ji = ja
                                                        ' linshicpin(ia) starts at the strip length. The
                                                        ' fill loops below add one for each piece placed, so
                                                        ' at the end of a candidate linshicpin holds its
                                                        ' count per product, strip included.
                                                        linshicpin(ia).shu = ja
                                                        langfei2 = 0
                                                        langfei1 = 0
                                                        kuaishulin = ja
                                                        Rectline(1).chang = 0
                                                        Rectline(1).kuan = 0
                                                        Rectline(2).chang = 0
                                                        Rectline(2).kuan = 0
                                                        ' Leftovers for ja pieces of c by k on a C by K
                                                        ' sheet. Rectline(1) sits right of the strip: C - c
                                                        ' - jufeng by the strip height ja*(k + jufeng) -
                                                        ' jufeng. Rectline(2) is the full-length band above:
                                                        ' C by K - ja*(k + jufeng). With C 2440, K 1220, c
                                                        ' 600, k 300, jufeng 4 and ja 3, Rectline(1) is 1836
                                                        ' by 908 at x 604 and Rectline(2) is 2440 by 308 at
                                                        ' y 912.
                                                        Rectline(1).chang = Bancaishensyu.chang - cpin(ia).chang - jufeng
                                                        Rectline(1).kuan = ja * (cpin(ia).kuan + jufeng) - jufeng
                                                        Rectline(1).x = Bancaishensyu.x + cpin(ia).chang + jufeng
                                                        Rectline(1).y = Bancaishensyu.y
                                                        Rectline(2).chang = Bancaishensyu.chang
                                                        Rectline(2).kuan = Bancaishensyu.kuan - ja * (cpin(ia).kuan + jufeng)
                                                        Rectline(2).x = Bancaishensyu.x
                                                        Rectline(2).y = Bancaishensyu.y + ja * (cpin(ia).kuan + jufeng)
                                                        ic = 0
                                                        ' With shoudongflag set, a candidate is kept only
                                                        ' when every side of both leftovers lies outside
                                                        ' shoudongmin to shoudongmax. One side inside that
                                                        ' range drops the whole candidate.
                                                        If shoudongflag = 0 Or ((Rectline(1).chang < shoudongmin Or Rectline(1).chang > shoudongmax) And (Rectline(1).kuan < shoudongmin Or Rectline(1).kuan > shoudongmax) And (Rectline(2).chang < shoudongmin Or Rectline(2).chang > shoudongmax) And (Rectline(2).kuan < shoudongmin Or Rectline(2).kuan > shoudongmax)) Then
                                                            ' A leftover is listed as an offcut, in slot 0 for
                                                            ' Rectline(1) or slot 8 for Rectline(2), only when
                                                            ' both sides reach yuliaoxianding. A fill by zuihou
                                                            ' later overwrites these slots.
                                                            If Rectline(1).chang >= yuliaoxianding And Rectline(1).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(0).mark = 1
                                                                kaishiypyliaolin(0).chang = Rectline(1).chang
                                                                kaishiypyliaolin(0).kuan = Rectline(1).kuan
                                                                kaishiypyliaolin(0).x = Rectline(1).x
                                                                kaishiypyliaolin(0).y = Rectline(1).y
                                                            End If
                                                            ' With yuliaoxianding 400 and the example sizes, the
                                                            ' 2440 by 308 band is too narrow and slot 8 stays
                                                            ' empty, while the 1836 by 908 rectangle was listed
                                                            ' in slot 0. With 300, both are listed.
                                                            If Rectline(2).chang >= yuliaoxianding And Rectline(2).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(8).mark = 1
                                                                kaishiypyliaolin(8).chang = Rectline(2).chang
                                                                kaishiypyliaolin(8).kuan = Rectline(2).kuan
                                                                kaishiypyliaolin(8).x = Rectline(2).x
                                                                kaishiypyliaolin(8).y = Rectline(2).y
                                                            End If
                                                            shengyukuai = tim11 - (kuaishulin + ic)
                                                            ' danchipeibi is 0 in this method, so the
                                                            ' piece-count term drops out and per_cutting is
                                                            ' waste area over sheet area. langfei1 and langfei2
                                                            ' were just set to 0, so it is 0 here for every
                                                            ' candidate.
                                                            per_cutting = (((kuaishulin + ic - tim11) * danchipeibi) + langfei1 + langfei2) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                            P1g = 0
                                                            P1gg = 0
                                                            ta4 = 0
                                                            tim6 = 0
                                                            fenfujue3 = 0
                                                            langfei3 = 0
                                                            ' The previous candidate's strip pieces are cleared
                                                            ' before this candidate's strip is written.
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls1(i).mark > 0 Then
                                                                    ypbls1(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            pt = ja
                                                            If cpin(ia).shu - yiyongshu < pt Then pt = cpin(ia).shu - yiyongshu
                                                            If ja > 0 Then
                                                                ' Strip pieces sit at the sheet's x and step kuan +
                                                                ' jufeng in y. flag 0 marks them unrotated. mark is
                                                                ' the product index + 1, so 0 can end the list.
                                                                For i = 0 To pt - 1
                                                                    ypbls1(i).mark = ia + 1
                                                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                                                    ypbls1(i).x = Bancaishensyu.x
                                                                    ' With k 300 and jufeng 4, three pieces start at y
                                                                    ' 0, 304 and 608. The third ends at 908, which is
                                                                    ' why Rectline(1) is 908 tall and Rectline(2) begins
                                                                    ' at 912, one kerf higher.
                                                                    ypbls1(i).y = Bancaishensyu.y + (cpin(ia).kuan + jufeng) * i
                                                                    ypbls1(i).flag = 0
                                                                    ' ta1 sums the priority of every piece placed in
                                                                    ' this candidate.
                                                                    ta1 = ta1 + youxian(ypbls1(i).mark - 1)
                                                                Next
                                                            End If
                                                            ta2 = 0
                                                            ta3 = 0
                                                            ' ta2 and ta3 take youxian at the index of the first
                                                            ' mdcpin entry whose area fits in Rectline(1) and
                                                            ' Rectline(2) respectively. They stay 0 when nothing
                                                            ' fits.
                                                            For i = 0 To cplei - 1
                                                                ' The test compares areas only, so an entry counts
                                                                ' as fitting even when one side is longer than the
                                                                ' leftover. A 2000 by 100 entry has area 200000 and
                                                                ' passes against 1836 by 908, although 2000 exceeds
                                                                ' 1836. With mdcpin(0) at 800 by 600 = 480000, the
                                                                ' 1667088 of the example passes at index 0, so ta2
                                                                ' is youxian(0).
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(1).chang * Rectline(1).kuan Then
                                                                    ta2 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            ' In the block-1 example Rectline(2) has 2440 * 308
                                                            ' = 751520 of area. With mdcpin(0) at 480000 the
                                                            ' loop stops at index 0, and ta3 is youxian(0).
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(2).chang * Rectline(2).kuan Then
                                                                    ta3 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            ' te.mark is set to 0 before each block and is not
                                                            ' changed inside it, so P1g is 0 at this point and
                                                            ' the candidate's used area comes from P1gg and ta4.
                                                            If te.mark > 0 Then
                                                                P1g = cpin(te.mark - 1).chang * cpin(te.mark - 1).kuan
                                                            Else
                                                                P1g = 0
                                                            End If
                                                            ' P1gg is the strip's area. Three pieces of 600 by
                                                            ' 300 give 540000, about 18 percent of a 2440 by
                                                            ' 1220 sheet.
                                                            For i = 0 To pt - 1
                                                                P1gg = P1gg + cpin(ypbls1(i).mark - 1).chang * cpin(ypbls1(i).mark - 1).kuan
                                                            Next
                                                            ' Pieces from the previous candidate's Rectline(1)
                                                            ' fill are cleared first.
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls2(i).mark > 0 Then
                                                                    ypbls2(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            icflag = 0
                                                            P1ggg = 0
                                                            ' This test comes before the costly fill. 1 -
                                                            ' per_cutting counts everything but known waste as
                                                            ' used. ta1 adds the strip's priority, and ta2 and
                                                            ' ta3 add the priority of the first mdcpin entry
                                                            ' whose area fits each leftover. If that cannot
                                                            ' reach the best of this pass, tt1 + cmaxcp, the
                                                            ' candidate is skipped. moushiflag 1 lets every
                                                            ' candidate through.
                                                            If 1 - per_cutting + ta1 + ta2 + ta3 + jiashanghenxiao >= tt1 + cmaxcp Or moushiflag = 1 Then
                                                                For i = 0 To cplei * 10 - 1
                                                                    If fenpaixiao(i, 1002).mark = 1 Then
                                                                        If fenpaixiao(i, 1002).x = Rectline(1).chang And fenpaixiao(i, 1002).y = Rectline(1).kuan Then
                                                                            icflag = 1
                                                                            jie0 = i
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Else
                                                                        i = cplei * 10 + 50
                                                                    End If
                                                                Next
                                                                If tim1 = tim8 Then
                                                                    icflag = 0
                                                                End If
                                                                icflag = 0
                                                                If icflag = 0 Then
                                                                    ' jg becomes the first row whose key mark is 0.
                                                                    ' Records are written from row 0 upward, and the
                                                                    ' drop after a commit shifts later rows up, so the
                                                                    ' rows stay packed and this row is one past the last
                                                                    ' record.
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 0 Then
                                                                            jg = i
                                                                            ' When the only free row is the last scanned one,
                                                                            ' the record goes to row cplei*10+2 instead. The
                                                                            ' ReDim gave fenpaixiao rows up to cplei*10+5, so
                                                                            ' that row exists, but it lies outside the 0 to
                                                                            ' cplei*10-1 range the scans cover.
                                                                            If i = cplei * 10 - 1 Then
                                                                                jg = cplei * 10 + 2
                                                                            End If
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    ' zuihou is called only when both sides reach
                                                                    ' zuixiaobanchang and the area reaches that of
                                                                    ' mdcpinyong(cplei - 1). Otherwise nothing is
                                                                    ' placed, and the whole rectangle counts as waste
                                                                    ' below.
                                                                    If Rectline(1).chang >= zuixiaobanchang And Rectline(1).kuan >= zuixiaobanchang And Rectline(1).chang * Rectline(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                        ' zuihou's return is added to ta4 and counts as used
                                                                        ' area. Its pieces come back in yipaiend1 and its
                                                                        ' offcuts in zuihouypyliao, both relative to the
                                                                        ' rectangle.
                                                                        ta4 = ta4 + zuihou(ia, Rectline(1), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                        For i = 0 To 7
                                                                            ' zuihouypyliao comes back relative to the
                                                                            ' rectangle's corner. The shifted copy goes into
                                                                            ' kaishiypyliaolin in sheet coordinates. Kongpaixiao
                                                                            ' keeps the unshifted values, so the record depends
                                                                            ' only on the rectangle's size.
                                                                            kaishiypyliaolin(i) = zuihouypyliao(i)
                                                                            kaishiypyliaolin(i).x = zuihouypyliao(i).x + Rectline(1).x
                                                                            kaishiypyliaolin(i).y = zuihouypyliao(i).y + Rectline(1).y
                                                                            ' Only slots 0 to 7 of the Kongpaixiao row are
                                                                            ' written, matching the eight offcut slots copied in
                                                                            ' this loop. The row's other columns keep the 0 they
                                                                            ' got when the table was cleared.
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                            End If
                                                                        Next
                                                                        If yipaiend1(1000).mark = 0 Then
                                                                            ' The record is keyed on the rectangle's chang and
                                                                            ' kuan only, not its position, which is why its
                                                                            ' pieces and offcuts are stored relative to the
                                                                            ' corner. Records are made only while
                                                                            ' yipaiend1(1000).mark is 0.
                                                                            fenpaixiao(jg, 1002).mark = 1
                                                                            ' The key holds the rectangle's sides as Single
                                                                            ' values compared with =, so two leftovers share a
                                                                            ' record only when both sides match exactly. The
                                                                            ' drop after a commit matches on the same equality.
                                                                            fenpaixiao(jg, 1002).x = Rectline(1).chang
                                                                            fenpaixiao(jg, 1002).y = Rectline(1).kuan
                                                                        End If
                                                                        ' tim6 ends as the fill's length, the last occupied
                                                                        ' index + 1. It was reset to 0 for this candidate,
                                                                        ' so when zuihou is not called it stays 0 and
                                                                        ' kuaishulin counts only the strip.
                                                                        For i = 0 To ypcpinY - 1
                                                                            If yipaiend1(i).mark > 0 Then
                                                                                tim6 = i + 1
                                                                                ypbls2(i) = yipaiend1(i)
                                                                                ' fenpaixiao keeps pieces in columns 0 to 999. A
                                                                                ' packed list whose entry 1000 is empty has at most
                                                                                ' 1000 pieces, so this guard keeps every piece write
                                                                                ' below the key column 1002.
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    fenpaixiao(jg, i) = yipaiend1(i)
                                                                                End If
                                                                                ' Pieces from zuihou are relative to Rectline(1), so
                                                                                ' adding its x and y puts them in sheet coordinates.
                                                                                ' fenpaixiao keeps the relative copy written just
                                                                                ' above.
                                                                                ypbls2(i).x = yipaiend1(i).x + Rectline(1).x
                                                                                ypbls2(i).y = yipaiend1(i).y + Rectline(1).y
                                                                                ' linshicpin counts each product placed in this
                                                                                ' candidate.
                                                                                linshicpin(ypbls2(i).mark - 1).shu = linshicpin(ypbls2(i).mark - 1).shu + 1
                                                                                ' P1ggg sums the area placed in Rectline(1) and
                                                                                ' feeds only langfei3. tmp1 is built from ta4,
                                                                                ' zuihou's return, not from P1ggg.
                                                                                P1ggg = P1ggg + cpin(yipaiend1(i).mark - 1).chang * cpin(yipaiend1(i).mark - 1).kuan
                                                                                ' ta1 grows by the priority of every piece zuihou
                                                                                ' placed, so many low-priority pieces lower the
                                                                                ' candidate's score.
                                                                                ta1 = ta1 + youxian(ypbls2(i).mark - 1)
                                                                            Else
                                                                                i = ypcpinY + 1
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Else
                                                                    For i = 0 To 7
                                                                        kaishiypyliaolin(i) = Kongpaixiao(jie0, i)
                                                                        kaishiypyliaolin(i).x = Kongpaixiao(jie0, i).x + Rectline(1).x
                                                                        kaishiypyliaolin(i).y = Kongpaixiao(jie0, i).y + Rectline(1).y
                                                                    Next
                                                                    For tt = 0 To 999
                                                                        If fenpaixiao(jie0, tt).mark > 0 Then
                                                                            tim6 = tt + 1
                                                                            ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            ypbls2(tt) = fenpaixiao(jie0, tt)
                                                                            ypbls2(tt).x = fenpaixiao(jie0, tt).x + Rectline(1).x
                                                                            ypbls2(tt).y = fenpaixiao(jie0, tt).y + Rectline(1).y
                                                                            linshicpin(ypbls2(tt).mark - 1).shu = linshicpin(ypbls2(tt).mark - 1).shu + 1
                                                                            P1ggg = P1ggg + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            ta1 = ta1 + youxian(ypbls2(tt).mark - 1)
                                                                        Else
                                                                            tt = 2000
                                                                        End If
                                                                    Next
                                                                End If
                                                                ' kuaishulin is the piece count so far: the strip
                                                                ' plus the Rectline(1) fill.
                                                                kuaishulin = kuaishulin + tim6
                                                                ' ypbls3 is cleared only after the Rectline(1) fill.
                                                                ' When the second test below fails, ypbls3 stays
                                                                ' empty and moni is 0, and the candidate is still
                                                                ' scored, with the strip and the Rectline(1) fill
                                                                ' alone.
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        ypbls3(i).mark = 0
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Waste in Rectline(1) is its area minus the pieces
                                                                ' placed there, and with nothing placed it is the
                                                                ' whole rectangle. Example: 1836 by 908 = 1667088
                                                                ' with 1400000 placed leaves 267088. per_cutting is
                                                                ' then 267088 / 2976800 = 0.090.
                                                                langfei3 = Rectline(1).chang * Rectline(1).kuan - P1ggg
                                                                per_cutting = (((kuaishulin - tim11) * danchipeibi) + langfei1 + langfei2 + langfei3) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                shengyukuai = tim11 - kuaishulin
                                                                ' And binds tighter than Or in VB, so this reads
                                                                ' (bound holds And kuaishulin <= kuaishu) Or
                                                                ' moushiflag = 1. With moushiflag 1 the piece limit
                                                                ' is not checked here. Only ta3 is added now,
                                                                ' because Rectline(1) has been filled and its real
                                                                ' waste is already in per_cutting.
                                                                If 1 - per_cutting + ta1 + ta3 + jiashanghenxiao >= tt1 + cmaxcp And kuaishulin <= kuaishu Or moushiflag = 1 Then
                                                                    icflag = 0
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 1 Then
                                                                            If fenpaixiao(i, 1002).x = Rectline(2).chang And fenpaixiao(i, 1002).y = Rectline(2).kuan Then
                                                                                icflag = 1
                                                                                jie0 = i
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Else
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    If tim1 = tim8 Then
                                                                        icflag = 0
                                                                    End If
                                                                    icflag = 0
                                                                    If icflag = 0 Then
                                                                        ' The row search is repeated because a Rectline(1)
                                                                        ' record written just above now occupies the row
                                                                        ' found earlier. One candidate can therefore leave
                                                                        ' two consecutive records, one per leftover size.
                                                                        For i = 0 To cplei * 10 - 1
                                                                            If fenpaixiao(i, 1002).mark = 0 Then
                                                                                jg = i
                                                                                If i = cplei * 10 - 1 Then
                                                                                    jg = cplei * 10 + 2
                                                                                End If
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Next
                                                                        ' With zuixiaobanchang 200, the example band of 2440
                                                                        ' by 308 passes on both sides. Its area of 751520
                                                                        ' must also reach that of mdcpinyong(cplei - 1) for
                                                                        ' zuihou to be called.
                                                                        If Rectline(2).chang >= zuixiaobanchang And Rectline(2).kuan >= zuixiaobanchang And Rectline(2).chang * Rectline(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                            ' The Rectline(2) fill goes into offcut slots 8 to
                                                                            ' 15 and into ypbls3.
                                                                            ta4 = ta4 + zuihou(ia, Rectline(2), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                            For i = 0 To 7
                                                                                kaishiypyliaolin(i + 8) = zuihouypyliao(i)
                                                                                kaishiypyliaolin(i + 8).x = zuihouypyliao(i).x + Rectline(2).x
                                                                                kaishiypyliaolin(i + 8).y = zuihouypyliao(i).y + Rectline(2).y
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                                End If
                                                                            Next
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                fenpaixiao(jg, 1002).mark = 1
                                                                                fenpaixiao(jg, 1002).x = Rectline(2).chang
                                                                                fenpaixiao(jg, 1002).y = Rectline(2).kuan
                                                                            End If
                                                                            ' Unlike the Rectline(1) fill, this loop updates
                                                                            ' neither tim6 nor P1ggg. These pieces enter the
                                                                            ' piece total through moni and the used area only
                                                                            ' through ta4.
                                                                            For i = 0 To ypcpinY - 1
                                                                                If yipaiend1(i).mark > 0 Then
                                                                                    ypbls3(i) = yipaiend1(i)
                                                                                    If yipaiend1(1000).mark = 0 Then
                                                                                        fenpaixiao(jg, i) = yipaiend1(i)
                                                                                    End If
                                                                                    ypbls3(i).x = yipaiend1(i).x + Rectline(2).x
                                                                                    ypbls3(i).y = yipaiend1(i).y + Rectline(2).y
                                                                                    linshicpin(ypbls3(i).mark - 1).shu = linshicpin(ypbls3(i).mark - 1).shu + 1
                                                                                    ' ta1 now covers the strip and both fills, and it
                                                                                    ' becomes cmaxcp if this candidate is accepted.
                                                                                    ta1 = ta1 + youxian(ypbls3(i).mark - 1)
                                                                                Else
                                                                                    i = ypcpinY + 1
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    Else
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i + 8) = Kongpaixiao(jie0, i)
                                                                            kaishiypyliaolin(i + 8).x = Kongpaixiao(jie0, i).x + Rectline(2).x
                                                                            kaishiypyliaolin(i + 8).y = Kongpaixiao(jie0, i).y + Rectline(2).y
                                                                        Next
                                                                        For tt = 0 To 999
                                                                            If fenpaixiao(jie0, tt).mark > 0 Then
                                                                                ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                                ypbls3(tt) = fenpaixiao(jie0, tt)
                                                                                ypbls3(tt).x = fenpaixiao(jie0, tt).x + Rectline(2).x
                                                                                ypbls3(tt).y = fenpaixiao(jie0, tt).y + Rectline(2).y
                                                                                linshicpin(ypbls3(tt).mark - 1).shu = linshicpin(ypbls3(tt).mark - 1).shu + 1
                                                                                ta1 = ta1 + youxian(ypbls3(tt).mark - 1)
                                                                            Else
                                                                                tt = 2000
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                                ' This is the used area of the candidate: te's area,
                                                                ' the strip, and the areas ta4 collected from both
                                                                ' leftovers. langfei is 0 in this block.
                                                                tt22 = P1g + P1gg + langfei + ta4
                                                                markjk = 0
                                                                markji = 0
                                                                moni = 0
                                                                moni1 = 0
                                                                ' Each count is the last occupied index + 1 of a
                                                                ' packed list, which is that list's length. The + 1
                                                                ' in the piece total below is for the te entry.
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls0(i).mark > 0 Then
                                                                        markjk = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls2(i).mark > 0 Then
                                                                        markji = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        moni = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls1(i).mark > 0 Then
                                                                        moni1 = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' tmp1 is the used share of the sheet. For example,
                                                                ' 3 strip pieces of 600 by 300 (540000) plus 1500000
                                                                ' placed by zuihou on a 2440 by 1220 sheet gives
                                                                ' 2040000 / 2976800 = 0.685.
                                                                tmp1 = tt22 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                per_cutting = (((tim11 - (markjk + markji + moni + moni1 + 1)) * danchipeibi) + tt22) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                cmaxcp1 = 0
                                                                yuliaokuaishu = 0
                                                                ' Slots 0 to 7 belong to Rectline(1) and 8 to 15 to
                                                                ' Rectline(2). Only slots with mark 1 count, giving
                                                                ' total offcut area cmaxcp1 and their number
                                                                ' yuliaokuaishu.
                                                                For i = 0 To 15
                                                                    If kaishiypyliaolin(i).mark = 1 Then
                                                                        ' If the Rectline(2) gate fails, slot 8 keeps the
                                                                        ' whole band written before the fill. In the block-1
                                                                        ' example with yuliaoxianding 300, cmaxcp1 would
                                                                        ' then include its 2440 * 308 = 751520, although no
                                                                        ' fill was tried there.
                                                                        cmaxcp1 = cmaxcp1 + kaishiypyliaolin(i).chang * kaishiypyliaolin(i).kuan
                                                                        yuliaokuaishu = yuliaokuaishu + 1
                                                                    End If
                                                                Next
                                                                ' maxcp is the offcut share of the sheet divided by
                                                                ' moushixishu. For 500000 of offcut on a 2440 by
                                                                ' 1220 sheet with moushixishu 2 it is 500000 /
                                                                ' 2976800 / 2 = 0.084. With moushiflag 0 both this
                                                                ' and maxcf become 0, so offcuts then matter only
                                                                ' through the tie rules.
                                                                maxcp = cmaxcp1 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan) / moushixishu
                                                                If moushiflag = 0 Then
                                                                    maxcp = 0
                                                                    maxcf = 0
                                                                End If
                                                                ' Acceptance rules for this unrotated block. A
                                                                ' candidate replaces the best when its score tmp1 +
                                                                ' ta1 + maxcp is higher. On an exact tie it also
                                                                ' wins when zonghongflag is 0 and the stored best
                                                                ' came from a rotated block (kudingzonghongflag 1).
                                                                ' It also wins a tie with the same offcut area and
                                                                ' fewer offcut pieces. In every case it must stay
                                                                ' within kuaishu pieces and use more than maxcpmin
                                                                ' of the sheet. Ties compare Single sums exactly.
                                                                If ((tmp1 + ta1 + maxcp > tt1 + cmaxcp + maxcf) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And zonghongflag = 0 And kudingzonghongflag = 1) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And cmaxcp1 = maxcpmin1 And yuliaokuaishu < maxcpinnumb)) And markjk + markji + moni + moni1 + 1 <= kuaishu And tmp1 > maxcpmin Then
                                                                    ' kudingzonghongflag records that the stored best is
                                                                    ' unrotated (0). The rotated blocks set it to 1, and
                                                                    ' the tie rules of all four blocks read it.
                                                                    kudingzonghongflag = 0
                                                                    ' maxcpinnumb and maxcpmin1 are set only at the top
                                                                    ' of the method and on acceptance. They therefore
                                                                    ' carry the last accepted pattern's values into the
                                                                    ' next pass of the While loop, while tt1, cmaxcp
                                                                    ' and maxcf are reset each pass.
                                                                    maxcf = maxcp
                                                                    maxcpinnumb = yuliaokuaishu
                                                                    maxcpmin1 = cmaxcp1
                                                                    ' The candidate's 16 offcut slots go into
                                                                    ' kaishiypyliao row bcaiflag, the same row number
                                                                    ' the commit writes in ypcpin. A better candidate
                                                                    ' later in the pass overwrites the row, so it ends
                                                                    ' holding the offcuts of the pass's best.
                                                                    For i = 0 To 15
                                                                        kaishiypyliao(bcaiflag, i) = kaishiypyliaolin(i)
                                                                    Next
                                                                    kaishiypyliao(bcaiflag, 1).num = maxcpmin1
                                                                    ' cmaxcp and tt1 become the bar that later
                                                                    ' candidates in this pass must beat, and tim11 takes
                                                                    ' the accepted piece count.
                                                                    cmaxcp = ta1
                                                                    ' Example with moushiflag 0: a stored best at tt1
                                                                    ' 0.80 with cmaxcp -0.10 sums to 0.70. A later
                                                                    ' candidate with tmp1 0.78 and ta1 -0.05 sums to
                                                                    ' 0.73 and replaces it, although it uses less of the
                                                                    ' sheet.
                                                                    tt1 = tmp1
                                                                    tim11 = markjk + markji + moni + moni1 + 1
                                                                    ' The accepted leftovers are kept so that their fill
                                                                    ' records can be dropped after the commit.
                                                                    zuijiarect1 = Rectline(1)
                                                                    ' For the block-1 example with ja 3, the kept sizes
                                                                    ' are 1836 by 908 and 2440 by 308.
                                                                    zuijiarect2 = Rectline(2)
                                                                    ' The stock index + 1 lives at slot ypcpinY + 1,
                                                                    ' beyond ypcpinY - 1 where every clearing loop
                                                                    ' stops, so clearing and rebuilding the piece list
                                                                    ' below leaves it intact.
                                                                    yipaiend(ypcpinY + 1).mark = ypbls1(ypcpinY + 1).mark
                                                                    ' The old best list is cleared only up to its own
                                                                    ' first empty entry. The te write after the
                                                                    ' concatenation supplies the terminator for the new
                                                                    ' length.
                                                                    For i = 0 To ypcpinY - 1
                                                                        If yipaiend(i).mark > 0 Then
                                                                            yipaiend(i).mark = 0
                                                                        Else
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ' Each loop adds the first empty index of its list,
                                                                    ' which is that list's length. Example: 3 strip
                                                                    ' pieces in ypbls1, none in ypbls0, 5 in ypbls2 and
                                                                    ' 2 in ypbls3 move icpos through 3, 3, 8 and 10. The
                                                                    ' pieces fill indexes 0 to 9 and te lands at 10.
                                                                    icpos = 0
                                                                    ' ypbls1 is copied first, so the strip pieces open
                                                                    ' the pattern list, followed by ypbls0, then the
                                                                    ' Rectline(1) fill and the Rectline(2) fill. All
                                                                    ' positions are already in sheet coordinates.
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls1(i).mark > 0 Then
                                                                            yipaiend(i) = ypbls1(i)
                                                                        Else
                                                                            icpos = i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls0(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls0(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls2(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls2(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls3(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls3(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ' te.mark is 0 at this point in every block, so
                                                                    ' writing te at icpos puts an end marker right after
                                                                    ' the last concatenated piece. Readers then stop
                                                                    ' there instead of running into entries of an older,
                                                                    ' longer pattern.
                                                                    yipaiend(icpos) = te
                                                                    ' The old list in ypbls row 0 is cleared to its own
                                                                    ' full length first. Every entry past the new list's
                                                                    ' end is then already 0, and the copy below needs no
                                                                    ' separate terminator.
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If ypbls(chline, tt).mark > 0 Then
                                                                            ypbls(chline, tt).mark = 0
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If yipaiend(tt).mark > 0 Then
                                                                            ypbls(chline, tt) = yipaiend(tt)
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ' ypbls row 0 holds the pass's best: the piece list,
                                                                    ' the stock index + 1 at ypcpinY + 1, marker 1 at
                                                                    ' ypcpinY + 3 and the score tmp1 in .x of ypcpinY +
                                                                    ' 30.
                                                                    ypbls(chline, ypcpinY + 1).mark = yipaiend(ypcpinY + 1).mark
                                                                    ypbls(chline, ypcpinY + 3).mark = 1
                                                                    ' Only tmp1, the used share, is stored as the row's
                                                                    ' score; the youxian and offcut terms are left out.
                                                                    ' The commit test after the product loop needs only
                                                                    ' that this value is positive, which acceptance
                                                                    ' ensures through tmp1 > maxcpmin.
                                                                    ypbls(chline, ypcpinY + 30).x = tmp1
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    ' Reset between orientation blocks so the next block
                                    ' starts from the same empty state at origin 0,0.
                                    Bancaishensyu.x = 0
                                    Bancaishensyu.y = 0
                                    Rectline(0).chang = 0
                                    Rectline(0).kuan = 0
                                    Rectline(0).x = 0
                                    Rectline(0).y = 0
                                    te.mark = 0
                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                    For i = 0 To ypcpinY - 1
                                        If ypbls0(i).mark > 0 Then
                                            ypbls0(i).mark = 0
                                        Else
                                            i = ypcpinY + 1
                                        End If
                                    Next
                                    P1ggg = 0
                                    limt = 0
                                    kuaishulin = 0
                                    langfei1 = 0
                                    langfei2 = 0
                                    langfei3 = 0
                                    langfei = 0
                                    perk = 0
                                    fenfujue1 = 0
                                    icflag = 0
                                    ' Second block: rotated, with the strip along chang. It
                                    ' runs only when xuanzhuanflag is 0 and both the product's
                                    ' yesno and the stock's grain flag are "False".
                                    If Bancaishensyu.chang > 0 And Bancaishensyu.kuan > 0 And xuanzhuanflag = 0 And cpin(ii).yesno = "False" And banyuxuanzhanflag = "False" Then
                                        ' yesno and the grain flag are compared with the text
                                        ' "False", so any other text in either field keeps this
                                        ' product unrotated on this stock type.
                                        For ia = ii To ii
                                            jilu0 = 0
                                            ' Rotated fit: the product's chang must fit the
                                            ' sheet's kuan, and its kuan the sheet's chang.
                                            If cpin(ia).chang <= Bancaishensyu.kuan And cpin(ia).kuan <= Bancaishensyu.chang And cpin(ia).shu > 0 Then
                                                If cpin(ia).chang * cpin(ia).kuan > fenfujue Then
                                                    fenfujue1 = 1
                                                End If
                                                ' Strip length along chang in steps of the product's
                                                ' kuan: for C 2440, k 300 and jufeng 4 this is
                                                ' floor(2444 / 304) = 8, before the tim9 cap.
                                                jz = Int((Bancaishensyu.chang + jufeng) / (cpin(ia).kuan + jufeng))
                                                ' With tim9 at 5, which applies when there are more
                                                ' than 20 products, the 8 computed for the example
                                                ' is cut to 5. That is the strip length used in the
                                                ' example leftovers below.
                                                If jz > tim9 Then
                                                    jz = tim9
                                                End If
                                                ' ja counts down from the capped jz, so in the
                                                ' example strips of 5, 4, 3, 2 and 1 pieces are each
                                                ' scored on this sheet. The band above keeps the
                                                ' same height for every ja.
                                                For ja = jz To 1 Step -1
                                                    ta0 = 0
                                                    ta1 = 0
                                                    For i = 0 To 15
                                                        kaishiypyliaolin(i).mark = 0
                                                    Next
                                                    For i = 0 To cplei - 1
                                                        linshicpin(i).shu = 0
                                                        cpinhh(i).shu = 0
                                                    Next
                                                    yiyongshu = linshicpin(ia).shu
                                                    If cpin(ia).shu - yiyongshu >= ja Then
                                                        ji = ja
                                                        linshicpin(ia).shu = ja
                                                        langfei2 = 0
                                                        langfei1 = 0
                                                        kuaishulin = ja
                                                        Rectline(1).chang = 0
                                                        Rectline(1).kuan = 0
                                                        Rectline(2).chang = 0
                                                        Rectline(2).kuan = 0
                                                        ' Rectline(1) is the band above the strip: ja*(k +
                                                        ' jufeng) - jufeng by K - c - jufeng, at y c +
                                                        ' jufeng. Rectline(2) is the full-height band to the
                                                        ' right: C - ja*(k + jufeng) by K. With ja 5 and the
                                                        ' example sizes, Rectline(1) is 1516 by 616 at y 604
                                                        ' and Rectline(2) is 920 by 1220 at x 1520.
                                                        Rectline(1).chang = ja * (cpin(ia).kuan + jufeng) - jufeng
                                                        ' 616 is 1220 - 600 - 4. A rotated piece stands 600
                                                        ' tall here, so the band above the strip starts one
                                                        ' kerf higher, at y 604.
                                                        Rectline(1).kuan = Bancaishensyu.kuan - cpin(ia).chang - jufeng
                                                        Rectline(1).x = Bancaishensyu.x
                                                        Rectline(1).y = Bancaishensyu.y + cpin(ia).chang + jufeng
                                                        ' 920 is 2440 - 5 * 304. The band starts at x 1520
                                                        ' while the fifth piece ends at 1516, so the kerf
                                                        ' after the last piece lies between the strip and
                                                        ' Rectline(2), and Rectline(1) ends at x 1516.
                                                        Rectline(2).chang = Bancaishensyu.chang - ja * (cpin(ia).kuan + jufeng)
                                                        Rectline(2).kuan = Bancaishensyu.kuan
                                                        Rectline(2).x = Bancaishensyu.x + ja * (cpin(ia).kuan + jufeng)
                                                        Rectline(2).y = Bancaishensyu.y
                                                        ic = 0
                                                        ' Example of the size filter: with shoudongflag set,
                                                        ' shoudongmin 500 and shoudongmax 700, the 1516 by
                                                        ' 616 band above the strip has a side inside the
                                                        ' range, so this strip length is skipped even though
                                                        ' 920 by 1220 lies outside it. The 616 side does not
                                                        ' depend on ja, so every strip length of this
                                                        ' product is skipped in this layout on this sheet.
                                                        If shoudongflag = 0 Or ((Rectline(1).chang < shoudongmin Or Rectline(1).chang > shoudongmax) And (Rectline(1).kuan < shoudongmin Or Rectline(1).kuan > shoudongmax) And (Rectline(2).chang < shoudongmin Or Rectline(2).chang > shoudongmax) And (Rectline(2).kuan < shoudongmin Or Rectline(2).kuan > shoudongmax)) Then
                                                            If Rectline(1).chang >= yuliaoxianding And Rectline(1).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(0).mark = 1
                                                                kaishiypyliaolin(0).chang = Rectline(1).chang
                                                                kaishiypyliaolin(0).kuan = Rectline(1).kuan
                                                                kaishiypyliaolin(0).x = Rectline(1).x
                                                                kaishiypyliaolin(0).y = Rectline(1).y
                                                            End If
                                                            ' With yuliaoxianding 400, both example leftovers,
                                                            ' 1516 by 616 and 920 by 1220, are listed as
                                                            ' offcuts. With 700, the 616 side fails, slot 0
                                                            ' stays empty and only slot 8 is listed.
                                                            If Rectline(2).chang >= yuliaoxianding And Rectline(2).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(8).mark = 1
                                                                kaishiypyliaolin(8).chang = Rectline(2).chang
                                                                kaishiypyliaolin(8).kuan = Rectline(2).kuan
                                                                kaishiypyliaolin(8).x = Rectline(2).x
                                                                kaishiypyliaolin(8).y = Rectline(2).y
                                                            End If
                                                            shengyukuai = tim11 - (kuaishulin + ic)
                                                            per_cutting = (((kuaishulin + ic - tim11) * danchipeibi) + langfei1 + langfei2) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                            P1g = 0
                                                            P1gg = 0
                                                            ta4 = 0
                                                            tim6 = 0
                                                            fenfujue3 = 0
                                                            langfei3 = 0
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls1(i).mark > 0 Then
                                                                    ypbls1(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            pt = ja
                                                            If cpin(ia).shu - yiyongshu < pt Then pt = cpin(ia).shu - yiyongshu
                                                            If ja > 0 Then
                                                                For i = 0 To pt - 1
                                                                    ypbls1(i).mark = ia + 1
                                                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                                                    ' Pieces step k + jufeng in x, and flag 1 marks them
                                                                    ' rotated.
                                                                    ypbls1(i).x = Bancaishensyu.x + (cpin(ia).kuan + jufeng) * i
                                                                    ypbls1(i).y = Bancaishensyu.y
                                                                    ypbls1(i).flag = 1
                                                                    If youxian(ypbls1(i).mark - 1) > ta0 Then ta0 = youxian(ypbls1(i).mark - 1)
                                                                    ta1 = ta1 + youxian(ypbls1(i).mark - 1)
                                                                Next
                                                            End If
                                                            ta2 = 0
                                                            ta3 = 0
                                                            ' In the example Rectline(1) has 1516 * 616 = 933856
                                                            ' of area, so ta2 takes youxian at the first mdcpin
                                                            ' index whose area is at most that.
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(1).chang * Rectline(1).kuan Then
                                                                    ta2 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            ' The example's right-hand band has 920 * 1220 =
                                                            ' 1122400 of area. With mdcpin(0) at 480000 the loop
                                                            ' stops at index 0, and ta3 is youxian(0).
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(2).chang * Rectline(2).kuan Then
                                                                    ta3 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            If te.mark > 0 Then
                                                                P1g = cpin(te.mark - 1).chang * cpin(te.mark - 1).kuan
                                                            Else
                                                                P1g = 0
                                                            End If
                                                            ' Five pieces of 600 by 300 give P1gg 900000, about
                                                            ' 30 percent of the 2976800 sheet before any fill.
                                                            For i = 0 To pt - 1
                                                                P1gg = P1gg + cpin(ypbls1(i).mark - 1).chang * cpin(ypbls1(i).mark - 1).kuan
                                                            Next
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls2(i).mark > 0 Then
                                                                    ypbls2(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            icflag = 0
                                                            P1ggg = 0
                                                            ' Example: the pass's best is at tt1 0.70 and cmaxcp
                                                            ' 0.02, per_cutting is 0 here and jiashanghenxiao is
                                                            ' 0. A candidate whose ta1, ta2 and ta3 are each
                                                            ' -0.1 then reaches only 0.70 against 0.72 and is
                                                            ' dropped before any zuihou call.
                                                            If 1 - per_cutting + ta1 + ta2 + ta3 + jiashanghenxiao >= tt1 + cmaxcp Or moushiflag = 1 Then
                                                                For i = 0 To cplei * 10 - 1
                                                                    If fenpaixiao(i, 1002).mark = 1 Then
                                                                        If fenpaixiao(i, 1002).x = Rectline(1).chang And fenpaixiao(i, 1002).y = Rectline(1).kuan Then
                                                                            icflag = 1
                                                                            jie0 = i
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Else
                                                                        i = cplei * 10 + 50
                                                                    End If
                                                                Next
                                                                If tim1 = tim8 Then
                                                                    icflag = 0
                                                                End If
                                                                icflag = 0
                                                                If icflag = 0 Then
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 0 Then
                                                                            jg = i
                                                                            If i = cplei * 10 - 1 Then
                                                                                jg = cplei * 10 + 2
                                                                            End If
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    ' The example band of 1516 by 616 passes this gate
                                                                    ' for any zuixiaobanchang up to 616, provided
                                                                    ' mdcpinyong(cplei - 1) has no more than 933856 of
                                                                    ' area.
                                                                    If Rectline(1).chang >= zuixiaobanchang And Rectline(1).kuan >= zuixiaobanchang And Rectline(1).chang * Rectline(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                        ta4 = ta4 + zuihou(ia, Rectline(1), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i) = zuihouypyliao(i)
                                                                            kaishiypyliaolin(i).x = zuihouypyliao(i).x + Rectline(1).x
                                                                            kaishiypyliaolin(i).y = zuihouypyliao(i).y + Rectline(1).y
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                            End If
                                                                        Next
                                                                        If yipaiend1(1000).mark = 0 Then
                                                                            fenpaixiao(jg, 1002).mark = 1
                                                                            fenpaixiao(jg, 1002).x = Rectline(1).chang
                                                                            fenpaixiao(jg, 1002).y = Rectline(1).kuan
                                                                        End If
                                                                        For i = 0 To ypcpinY - 1
                                                                            If yipaiend1(i).mark > 0 Then
                                                                                tim6 = i + 1
                                                                                ypbls2(i) = yipaiend1(i)
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    fenpaixiao(jg, i) = yipaiend1(i)
                                                                                End If
                                                                                ypbls2(i).x = yipaiend1(i).x + Rectline(1).x
                                                                                ypbls2(i).y = yipaiend1(i).y + Rectline(1).y
                                                                                linshicpin(ypbls2(i).mark - 1).shu = linshicpin(ypbls2(i).mark - 1).shu + 1
                                                                                P1ggg = P1ggg + cpin(yipaiend1(i).mark - 1).chang * cpin(yipaiend1(i).mark - 1).kuan
                                                                                If youxian(ypbls2(i).mark - 1) > ta0 Then ta0 = youxian(ypbls2(i).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls2(i).mark - 1)
                                                                            Else
                                                                                i = ypcpinY + 1
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Else
                                                                    For i = 0 To 7
                                                                        kaishiypyliaolin(i) = Kongpaixiao(jie0, i)
                                                                        kaishiypyliaolin(i).x = Kongpaixiao(jie0, i).x + Rectline(1).x
                                                                        kaishiypyliaolin(i).y = Kongpaixiao(jie0, i).y + Rectline(1).y
                                                                    Next
                                                                    For tt = 0 To 999
                                                                        If fenpaixiao(jie0, tt).mark > 0 Then
                                                                            tim6 = tt + 1
                                                                            ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            ypbls2(tt) = fenpaixiao(jie0, tt)
                                                                            ypbls2(tt).x = fenpaixiao(jie0, tt).x + Rectline(1).x
                                                                            ypbls2(tt).y = fenpaixiao(jie0, tt).y + Rectline(1).y
                                                                            linshicpin(ypbls2(tt).mark - 1).shu = linshicpin(ypbls2(tt).mark - 1).shu + 1
                                                                            P1ggg = P1ggg + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            If youxian(ypbls2(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls2(tt).mark - 1)
                                                                            ta1 = ta1 + youxian(ypbls2(tt).mark - 1)
                                                                        Else
                                                                            tt = 2000
                                                                        End If
                                                                    Next
                                                                End If
                                                                ' Example: 5 strip pieces and 7 from the Rectline(1)
                                                                ' fill make kuaishulin 12, far below the kuaishu of
                                                                ' 1000 that the next test checks.
                                                                kuaishulin = kuaishulin + tim6
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        ypbls3(i).mark = 0
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: the 933856 area with 800000 placed leaves
                                                                ' 133856, so per_cutting becomes 133856 / 2976800 =
                                                                ' 0.045. The second test then compares 0.955 + ta1 +
                                                                ' ta3 + jiashanghenxiao with the bar.
                                                                langfei3 = Rectline(1).chang * Rectline(1).kuan - P1ggg
                                                                per_cutting = (((kuaishulin - tim11) * danchipeibi) + langfei1 + langfei2 + langfei3) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                shengyukuai = tim11 - kuaishulin
                                                                If 1 - per_cutting + ta1 + ta3 + jiashanghenxiao >= tt1 + cmaxcp And kuaishulin <= kuaishu Or moushiflag = 1 Then
                                                                    icflag = 0
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 1 Then
                                                                            If fenpaixiao(i, 1002).x = Rectline(2).chang And fenpaixiao(i, 1002).y = Rectline(2).kuan Then
                                                                                icflag = 1
                                                                                jie0 = i
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Else
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    If tim1 = tim8 Then
                                                                        icflag = 0
                                                                    End If
                                                                    icflag = 0
                                                                    If icflag = 0 Then
                                                                        For i = 0 To cplei * 10 - 1
                                                                            If fenpaixiao(i, 1002).mark = 0 Then
                                                                                jg = i
                                                                                If i = cplei * 10 - 1 Then
                                                                                    jg = cplei * 10 + 2
                                                                                End If
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Next
                                                                        ' The example's right-hand band of 920 by 1220 has
                                                                        ' 1122400 of area. It reaches zuihou for any
                                                                        ' zuixiaobanchang up to 920, when mdcpinyong(cplei -
                                                                        ' 1) is no larger in area.
                                                                        If Rectline(2).chang >= zuixiaobanchang And Rectline(2).kuan >= zuixiaobanchang And Rectline(2).chang * Rectline(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                            ta4 = ta4 + zuihou(ia, Rectline(2), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                            For i = 0 To 7
                                                                                kaishiypyliaolin(i + 8) = zuihouypyliao(i)
                                                                                kaishiypyliaolin(i + 8).x = zuihouypyliao(i).x + Rectline(2).x
                                                                                kaishiypyliaolin(i + 8).y = zuihouypyliao(i).y + Rectline(2).y
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                                End If
                                                                            Next
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                fenpaixiao(jg, 1002).mark = 1
                                                                                fenpaixiao(jg, 1002).x = Rectline(2).chang
                                                                                fenpaixiao(jg, 1002).y = Rectline(2).kuan
                                                                            End If
                                                                            For i = 0 To ypcpinY - 1
                                                                                If yipaiend1(i).mark > 0 Then
                                                                                    ypbls3(i) = yipaiend1(i)
                                                                                    If yipaiend1(1000).mark = 0 Then
                                                                                        fenpaixiao(jg, i) = yipaiend1(i)
                                                                                    End If
                                                                                    ypbls3(i).x = yipaiend1(i).x + Rectline(2).x
                                                                                    ypbls3(i).y = yipaiend1(i).y + Rectline(2).y
                                                                                    linshicpin(ypbls3(i).mark - 1).shu = linshicpin(ypbls3(i).mark - 1).shu + 1
                                                                                    If youxian(ypbls3(i).mark - 1) > ta0 Then ta0 = youxian(ypbls3(i).mark - 1)
                                                                                    ta1 = ta1 + youxian(ypbls3(i).mark - 1)
                                                                                Else
                                                                                    i = ypcpinY + 1
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    Else
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i + 8) = Kongpaixiao(jie0, i)
                                                                            kaishiypyliaolin(i + 8).x = Kongpaixiao(jie0, i).x + Rectline(2).x
                                                                            kaishiypyliaolin(i + 8).y = Kongpaixiao(jie0, i).y + Rectline(2).y
                                                                        Next
                                                                        For tt = 0 To 999
                                                                            If fenpaixiao(jie0, tt).mark > 0 Then
                                                                                ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                                ypbls3(tt) = fenpaixiao(jie0, tt)
                                                                                ypbls3(tt).x = fenpaixiao(jie0, tt).x + Rectline(2).x
                                                                                ypbls3(tt).y = fenpaixiao(jie0, tt).y + Rectline(2).y
                                                                                linshicpin(ypbls3(tt).mark - 1).shu = linshicpin(ypbls3(tt).mark - 1).shu + 1
                                                                                If youxian(ypbls3(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls3(tt).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls3(tt).mark - 1)
                                                                            Else
                                                                                tt = 2000
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                                ' P1g is 0 here because te.mark is 0, and langfei
                                                                ' was reset to 0 before this block. So tt22 is the
                                                                ' strip area plus the fill areas collected in ta4.
                                                                tt22 = P1g + P1gg + langfei + ta4
                                                                markjk = 0
                                                                markji = 0
                                                                moni = 0
                                                                moni1 = 0
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls0(i).mark > 0 Then
                                                                        markjk = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls2(i).mark > 0 Then
                                                                        markji = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        moni = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls1(i).mark > 0 Then
                                                                        moni1 = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: 900000 of strip plus 1500000 from the
                                                                ' fills gives 2400000 / 2976800 = 0.806 as this
                                                                ' candidate's used share.
                                                                tmp1 = tt22 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                per_cutting = (((tim11 - (markjk + markji + moni + moni1 + 1)) * danchipeibi) + tt22) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                cmaxcp1 = 0
                                                                yuliaokuaishu = 0
                                                                For i = 0 To 15
                                                                    If kaishiypyliaolin(i).mark = 1 Then
                                                                        cmaxcp1 = cmaxcp1 + kaishiypyliaolin(i).chang * kaishiypyliaolin(i).kuan
                                                                        yuliaokuaishu = yuliaokuaishu + 1
                                                                    End If
                                                                Next
                                                                ' Example with moushiflag 1 and moushixishu 1: if
                                                                ' the 920 by 1220 band stays whole as an offcut,
                                                                ' maxcp is 1122400 / 2976800 = 0.377, which is added
                                                                ' directly to the candidate's score.
                                                                maxcp = cmaxcp1 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan) / moushixishu
                                                                If moushiflag = 0 Then
                                                                    maxcp = 0
                                                                    maxcf = 0
                                                                End If
                                                                ' Acceptance in this rotated block differs in two
                                                                ' ways. On a tie it prefers rotation when
                                                                ' zonghongflag is 1 and the stored best is
                                                                ' unrotated. It is also the only block that accepts
                                                                ' a tie whose offcut area cmaxcp1 is larger than
                                                                ' maxcpmin1.
                                                                If ((tmp1 + ta1 + maxcp > tt1 + cmaxcp + maxcf) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And zonghongflag = 1 And kudingzonghongflag = 0) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And cmaxcp1 > maxcpmin1) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And cmaxcp1 = maxcpmin1 And yuliaokuaishu < maxcpinnumb)) And markjk + markji + moni + moni1 + 1 <= kuaishu And tmp1 > maxcpmin Then
                                                                    ' Marks the stored best as rotated for the tie
                                                                    ' rules.
                                                                    kudingzonghongflag = 1
                                                                    maxcf = maxcp
                                                                    maxcpinnumb = yuliaokuaishu
                                                                    maxcpmin1 = cmaxcp1
                                                                    For i = 0 To 15
                                                                        kaishiypyliao(bcaiflag, i) = kaishiypyliaolin(i)
                                                                    Next
                                                                    kaishiypyliao(bcaiflag, 1).num = maxcpmin1
                                                                    cmaxcp = ta1
                                                                    tt1 = tmp1
                                                                    ' tim11 takes the accepted piece count, with te's 1
                                                                    ' included. 5 strip pieces, 7 from Rectline(1) and 4
                                                                    ' from Rectline(2) give 17.
                                                                    tim11 = markjk + markji + moni + moni1 + 1
                                                                    ' For the example with ja 5, the kept sizes are 1516
                                                                    ' by 616 and 920 by 1220.
                                                                    zuijiarect1 = Rectline(1)
                                                                    zuijiarect2 = Rectline(2)
                                                                    yipaiend(ypcpinY + 1).mark = ypbls1(ypcpinY + 1).mark
                                                                    For i = 0 To ypcpinY - 1
                                                                        If yipaiend(i).mark > 0 Then
                                                                            yipaiend(i).mark = 0
                                                                        Else
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ' In a rotated best the list opens with strip pieces
                                                                    ' carrying flag 1. The fill pieces carry the flag
                                                                    ' copied from yipaiend1, so one pattern can mix both
                                                                    ' flags.
                                                                    icpos = 0
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls1(i).mark > 0 Then
                                                                            yipaiend(i) = ypbls1(i)
                                                                        Else
                                                                            icpos = i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls0(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls0(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls2(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls2(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls3(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls3(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    yipaiend(icpos) = te
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If ypbls(chline, tt).mark > 0 Then
                                                                            ypbls(chline, tt).mark = 0
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If yipaiend(tt).mark > 0 Then
                                                                            ypbls(chline, tt) = yipaiend(tt)
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ypbls(chline, ypcpinY + 1).mark = yipaiend(ypcpinY + 1).mark
                                                                    ypbls(chline, ypcpinY + 3).mark = 1
                                                                    ypbls(chline, ypcpinY + 30).x = tmp1
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    te.mark = 0
                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                    For i = 0 To ypcpinY - 1
                                        If ypbls0(i).mark > 0 Then
                                            ypbls0(i).mark = 0
                                        Else
                                            i = ypcpinY + 1
                                        End If
                                    Next
                                    P1ggg = 0
                                    limt = 0
                                    kuaishulin = 0
                                    langfei1 = 0
                                    langfei2 = 0
                                    langfei3 = 0
                                    langfei = 0
                                    perk = 0
                                    fenfujue1 = 0
                                    icflag = 0
                                    ' Third block: rotated, with the strip stacked along kuan,
                                    ' under the same rotation conditions as the second block.
                                    If Bancaishensyu.chang > 0 And Bancaishensyu.kuan > 0 And xuanzhuanflag = 0 And cpin(ii).yesno = "False" And banyuxuanzhanflag = "False" Then
                                        For ia = ii To ii
                                            jilu0 = 0
                                            ' Rotated fit check as in the second block.
                                            If cpin(ia).chang <= Bancaishensyu.kuan And cpin(ia).kuan <= Bancaishensyu.chang And cpin(ia).shu > 0 Then
                                                If cpin(ia).chang * cpin(ia).kuan > fenfujue Then
                                                    fenfujue1 = 1
                                                End If
                                                ' Strip length across kuan in steps of the product's
                                                ' chang: floor((1220 + 4) / (600 + 4)) = 2 for the
                                                ' example sizes.
                                                jz = Int((Bancaishensyu.kuan + jufeng) / (cpin(ia).chang + jufeng))
                                                ' The 2 computed for the example is below both tim9
                                                ' caps, so the cap does not apply to a 600 by 300
                                                ' product in this layout.
                                                If jz > tim9 Then
                                                    jz = tim9
                                                End If
                                                ' With jz 2, only strips of 2 and 1 pieces are tried
                                                ' here. The band above is 12 tall for the first and
                                                ' 616 tall for the second.
                                                For ja = jz To 1 Step -1
                                                    For i = 0 To cplei - 1
                                                        linshicpin(i).shu = 0
                                                        cpinhh(i).shu = 0
                                                    Next
                                                    ta0 = 0
                                                    ta1 = 0
                                                    For i = 0 To 15
                                                        kaishiypyliaolin(i).mark = 0
                                                    Next
                                                    yiyongshu = linshicpin(ia).shu
                                                    If cpin(ia).shu - yiyongshu >= ja Then
                                                        ji = ja
                                                        linshicpin(ia).shu = ja
                                                        langfei2 = 0
                                                        langfei1 = 0
                                                        kuaishulin = ja
                                                        Rectline(1).chang = 0
                                                        Rectline(1).kuan = 0
                                                        Rectline(2).chang = 0
                                                        Rectline(2).kuan = 0
                                                        ' Rectline(1) lies right of the strip: C - k -
                                                        ' jufeng by ja*(c + jufeng) - jufeng, at x k +
                                                        ' jufeng. Rectline(2) is the band above: C by K -
                                                        ' ja*(c + jufeng). With ja 2 and the example sizes,
                                                        ' these are 2136 by 1204 at x 304 and 2440 by 12 at
                                                        ' y 1208.
                                                        Rectline(1).chang = Bancaishensyu.chang - cpin(ia).kuan - jufeng
                                                        Rectline(1).kuan = ja * (cpin(ia).chang + jufeng) - jufeng
                                                        Rectline(1).x = Bancaishensyu.x + cpin(ia).kuan + jufeng
                                                        Rectline(1).y = Bancaishensyu.y
                                                        Rectline(2).chang = Bancaishensyu.chang
                                                        ' 12 is 1220 - 2 * 604. For ja 1 the band above is
                                                        ' 1220 - 604 = 616 tall and Rectline(1) shrinks to
                                                        ' 600 tall, so the shorter strip moves area from the
                                                        ' right-hand rectangle to the band above.
                                                        Rectline(2).kuan = Bancaishensyu.kuan - ja * (cpin(ia).chang + jufeng)
                                                        Rectline(2).x = Bancaishensyu.x
                                                        Rectline(2).y = Bancaishensyu.y + ja * (cpin(ia).chang + jufeng)
                                                        ic = 0
                                                        If shoudongflag = 0 Or ((Rectline(1).chang < shoudongmin Or Rectline(1).chang > shoudongmax) And (Rectline(1).kuan < shoudongmin Or Rectline(1).kuan > shoudongmax) And (Rectline(2).chang < shoudongmin Or Rectline(2).chang > shoudongmax) And (Rectline(2).kuan < shoudongmin Or Rectline(2).kuan > shoudongmax)) Then
                                                            If Rectline(1).chang >= yuliaoxianding And Rectline(1).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(0).mark = 1
                                                                kaishiypyliaolin(0).chang = Rectline(1).chang
                                                                kaishiypyliaolin(0).kuan = Rectline(1).kuan
                                                                kaishiypyliaolin(0).x = Rectline(1).x
                                                                kaishiypyliaolin(0).y = Rectline(1).y
                                                            End If
                                                            ' The example's 2440 by 12 band is listed in slot 8
                                                            ' only if yuliaoxianding is 12 or less. The 2136 by
                                                            ' 1204 rectangle qualifies for slot 0 up to 1204.
                                                            If Rectline(2).chang >= yuliaoxianding And Rectline(2).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(8).mark = 1
                                                                kaishiypyliaolin(8).chang = Rectline(2).chang
                                                                kaishiypyliaolin(8).kuan = Rectline(2).kuan
                                                                kaishiypyliaolin(8).x = Rectline(2).x
                                                                kaishiypyliaolin(8).y = Rectline(2).y
                                                            End If
                                                            shengyukuai = tim11 - (kuaishulin + ic)
                                                            per_cutting = (((kuaishulin + ic - tim11) * danchipeibi) + langfei1 + langfei2) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                            P1g = 0
                                                            P1gg = 0
                                                            ta4 = 0
                                                            langfei = 0
                                                            tim6 = 0
                                                            fenfujue3 = 0
                                                            langfei3 = 0
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls1(i).mark > 0 Then
                                                                    ypbls1(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            pt = ja
                                                            If cpin(ia).shu - yiyongshu < pt Then pt = cpin(ia).shu - yiyongshu
                                                            If ja > 0 Then
                                                                For i = 0 To pt - 1
                                                                    ypbls1(i).mark = ia + 1
                                                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                                                    ' flag 1 marks these pieces rotated; they step c +
                                                                    ' jufeng in y.
                                                                    ypbls1(i).x = Bancaishensyu.x
                                                                    ' With c 600 and jufeng 4, the two pieces start at y
                                                                    ' 0 and 604, each 300 wide and 600 tall. The second
                                                                    ' ends at 1204, the kuan of Rectline(1).
                                                                    ypbls1(i).y = Bancaishensyu.y + (cpin(ia).chang + jufeng) * i
                                                                    ypbls1(i).flag = 1
                                                                    If youxian(ypbls1(i).mark - 1) > ta0 Then ta0 = youxian(ypbls1(i).mark - 1)
                                                                    ta1 = ta1 + youxian(ypbls1(i).mark - 1)
                                                                Next
                                                            End If
                                                            ta2 = 0
                                                            ta3 = 0
                                                            ' Here Rectline(1) has 2136 * 1204 = 2571744 of
                                                            ' area, so ta2 is youxian(0) whenever mdcpin(0) has
                                                            ' no more than that area.
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(1).chang * Rectline(1).kuan Then
                                                                    ta2 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(2).chang * Rectline(2).kuan Then
                                                                    ta3 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            If te.mark > 0 Then
                                                                P1g = cpin(te.mark - 1).chang * cpin(te.mark - 1).kuan
                                                            Else
                                                                P1g = 0
                                                            End If
                                                            ' Two pieces of 600 by 300 give P1gg 360000, about
                                                            ' 12 percent of the sheet. Most of this candidate's
                                                            ' used share must therefore come from the
                                                            ' Rectline(1) fill.
                                                            For i = 0 To pt - 1
                                                                P1gg = P1gg + cpin(ypbls1(i).mark - 1).chang * cpin(ypbls1(i).mark - 1).kuan
                                                            Next
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls2(i).mark > 0 Then
                                                                    ypbls2(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            icflag = 0
                                                            P1ggg = 0
                                                            ' With these sizes the estimate depends mainly on
                                                            ' ta2, which stands for the large 2136 by 1204
                                                            ' leftover. ta3 comes from a 2440 by 12 band and is
                                                            ' 0 unless some mdcpin entry has an area of at most
                                                            ' 29280.
                                                            If 1 - per_cutting + ta1 + ta2 + ta3 + jiashanghenxiao >= tt1 + cmaxcp Or moushiflag = 1 Then
                                                                For i = 0 To cplei * 10 - 1
                                                                    If fenpaixiao(i, 1002).mark = 1 Then
                                                                        If fenpaixiao(i, 1002).x = Rectline(1).chang And fenpaixiao(i, 1002).y = Rectline(1).kuan Then
                                                                            icflag = 1
                                                                            jie0 = i
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Else
                                                                        i = cplei * 10 + 50
                                                                    End If
                                                                Next
                                                                If tim1 = tim8 Then
                                                                    icflag = 0
                                                                End If
                                                                icflag = 0
                                                                If icflag = 0 Then
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 0 Then
                                                                            jg = i
                                                                            If i = cplei * 10 - 1 Then
                                                                                jg = cplei * 10 + 2
                                                                            End If
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    ' The 2136 by 1204 example rectangle passes the size
                                                                    ' gate for any zuixiaobanchang up to 1204, provided
                                                                    ' its 2571744 of area reaches that of
                                                                    ' mdcpinyong(cplei - 1).
                                                                    If Rectline(1).chang >= zuixiaobanchang And Rectline(1).kuan >= zuixiaobanchang And Rectline(1).chang * Rectline(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                        ta4 = ta4 + zuihou(ia, Rectline(1), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i) = zuihouypyliao(i)
                                                                            kaishiypyliaolin(i).x = zuihouypyliao(i).x + Rectline(1).x
                                                                            kaishiypyliaolin(i).y = zuihouypyliao(i).y + Rectline(1).y
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                            End If
                                                                        Next
                                                                        If yipaiend1(1000).mark = 0 Then
                                                                            fenpaixiao(jg, 1002).mark = 1
                                                                            fenpaixiao(jg, 1002).x = Rectline(1).chang
                                                                            fenpaixiao(jg, 1002).y = Rectline(1).kuan
                                                                        End If
                                                                        For i = 0 To ypcpinY - 1
                                                                            If yipaiend1(i).mark > 0 Then
                                                                                tim6 = i + 1
                                                                                ypbls2(i) = yipaiend1(i)
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    fenpaixiao(jg, i) = yipaiend1(i)
                                                                                End If
                                                                                ypbls2(i).x = yipaiend1(i).x + Rectline(1).x
                                                                                ypbls2(i).y = yipaiend1(i).y + Rectline(1).y
                                                                                linshicpin(ypbls2(i).mark - 1).shu = linshicpin(ypbls2(i).mark - 1).shu + 1
                                                                                P1ggg = P1ggg + cpin(yipaiend1(i).mark - 1).chang * cpin(yipaiend1(i).mark - 1).kuan
                                                                                If youxian(ypbls2(i).mark - 1) > ta0 Then ta0 = youxian(ypbls2(i).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls2(i).mark - 1)
                                                                            Else
                                                                                i = ypcpinY + 1
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Else
                                                                    For i = 0 To 7
                                                                        kaishiypyliaolin(i) = Kongpaixiao(jie0, i)
                                                                        kaishiypyliaolin(i).x = Kongpaixiao(jie0, i).x + Rectline(1).x
                                                                        kaishiypyliaolin(i).y = Kongpaixiao(jie0, i).y + Rectline(1).y
                                                                    Next
                                                                    For tt = 0 To 999
                                                                        If fenpaixiao(jie0, tt).mark > 0 Then
                                                                            tim6 = tt + 1
                                                                            ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            ypbls2(tt) = fenpaixiao(jie0, tt)
                                                                            ypbls2(tt).x = fenpaixiao(jie0, tt).x + Rectline(1).x
                                                                            ypbls2(tt).y = fenpaixiao(jie0, tt).y + Rectline(1).y
                                                                            linshicpin(ypbls2(tt).mark - 1).shu = linshicpin(ypbls2(tt).mark - 1).shu + 1
                                                                            P1ggg = P1ggg + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            If youxian(ypbls2(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls2(tt).mark - 1)
                                                                            ta1 = ta1 + youxian(ypbls2(tt).mark - 1)
                                                                        Else
                                                                            tt = 2000
                                                                        End If
                                                                    Next
                                                                End If
                                                                kuaishulin = kuaishulin + tim6
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        ypbls3(i).mark = 0
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: 2571744 of area with 2300000 placed
                                                                ' leaves 271744, a per_cutting of 271744 / 2976800 =
                                                                ' 0.091.
                                                                langfei3 = Rectline(1).chang * Rectline(1).kuan - P1ggg
                                                                per_cutting = (((kuaishulin - tim11) * danchipeibi) + langfei1 + langfei2 + langfei3) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                shengyukuai = tim11 - kuaishulin
                                                                ' In the example, Rectline(2) contributes here only
                                                                ' through ta3, which is 0 for the 12-wide band when
                                                                ' no mdcpin entry is that small. The test then
                                                                ' reduces to 1 - per_cutting + ta1 + jiashanghenxiao
                                                                ' against the bar.
                                                                If 1 - per_cutting + ta1 + ta3 + jiashanghenxiao >= tt1 + cmaxcp And kuaishulin <= kuaishu Or moushiflag = 1 Then
                                                                    icflag = 0
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 1 Then
                                                                            If fenpaixiao(i, 1002).x = Rectline(2).chang And fenpaixiao(i, 1002).y = Rectline(2).kuan Then
                                                                                icflag = 1
                                                                                jie0 = i
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Else
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    If tim1 = tim8 Then
                                                                        icflag = 0
                                                                    End If
                                                                    icflag = 0
                                                                    If icflag = 0 Then
                                                                        For i = 0 To cplei * 10 - 1
                                                                            If fenpaixiao(i, 1002).mark = 0 Then
                                                                                jg = i
                                                                                If i = cplei * 10 - 1 Then
                                                                                    jg = cplei * 10 + 2
                                                                                End If
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Next
                                                                        ' The example's 2440 by 12 band fails this gate for
                                                                        ' any zuixiaobanchang above 12, so it gets no fill
                                                                        ' and adds nothing to ta4.
                                                                        If Rectline(2).chang >= zuixiaobanchang And Rectline(2).kuan >= zuixiaobanchang And Rectline(2).chang * Rectline(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                            ta4 = ta4 + zuihou(ia, Rectline(2), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                            For i = 0 To 7
                                                                                kaishiypyliaolin(i + 8) = zuihouypyliao(i)
                                                                                kaishiypyliaolin(i + 8).x = zuihouypyliao(i).x + Rectline(2).x
                                                                                kaishiypyliaolin(i + 8).y = zuihouypyliao(i).y + Rectline(2).y
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                                End If
                                                                            Next
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                fenpaixiao(jg, 1002).mark = 1
                                                                                fenpaixiao(jg, 1002).x = Rectline(2).chang
                                                                                fenpaixiao(jg, 1002).y = Rectline(2).kuan
                                                                            End If
                                                                            For i = 0 To ypcpinY - 1
                                                                                If yipaiend1(i).mark > 0 Then
                                                                                    ypbls3(i) = yipaiend1(i)
                                                                                    If yipaiend1(1000).mark = 0 Then
                                                                                        fenpaixiao(jg, i) = yipaiend1(i)
                                                                                    End If
                                                                                    ypbls3(i).x = yipaiend1(i).x + Rectline(2).x
                                                                                    ypbls3(i).y = yipaiend1(i).y + Rectline(2).y
                                                                                    linshicpin(ypbls3(i).mark - 1).shu = linshicpin(ypbls3(i).mark - 1).shu + 1
                                                                                    If youxian(ypbls3(i).mark - 1) > ta0 Then ta0 = youxian(ypbls3(i).mark - 1)
                                                                                    ta1 = ta1 + youxian(ypbls3(i).mark - 1)
                                                                                Else
                                                                                    i = ypcpinY + 1
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    Else
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i + 8) = Kongpaixiao(jie0, i)
                                                                            kaishiypyliaolin(i + 8).x = Kongpaixiao(jie0, i).x + Rectline(2).x
                                                                            kaishiypyliaolin(i + 8).y = Kongpaixiao(jie0, i).y + Rectline(2).y
                                                                        Next
                                                                        For tt = 0 To 999
                                                                            If fenpaixiao(jie0, tt).mark > 0 Then
                                                                                ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                                ypbls3(tt) = fenpaixiao(jie0, tt)
                                                                                ypbls3(tt).x = fenpaixiao(jie0, tt).x + Rectline(2).x
                                                                                ypbls3(tt).y = fenpaixiao(jie0, tt).y + Rectline(2).y
                                                                                linshicpin(ypbls3(tt).mark - 1).shu = linshicpin(ypbls3(tt).mark - 1).shu + 1
                                                                                If youxian(ypbls3(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls3(tt).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls3(tt).mark - 1)
                                                                            Else
                                                                                tt = 2000
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                                tt22 = P1g + P1gg + langfei + ta4
                                                                markjk = 0
                                                                markji = 0
                                                                moni = 0
                                                                moni1 = 0
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls0(i).mark > 0 Then
                                                                        markjk = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls2(i).mark > 0 Then
                                                                        markji = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        moni = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls1(i).mark > 0 Then
                                                                        moni1 = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: 360000 of strip plus 2300000 from the
                                                                ' Rectline(1) fill gives 2660000 / 2976800 = 0.894.
                                                                tmp1 = tt22 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                per_cutting = (((tim11 - (markjk + markji + moni + moni1 + 1)) * danchipeibi) + tt22) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                cmaxcp1 = 0
                                                                yuliaokuaishu = 0
                                                                For i = 0 To 15
                                                                    If kaishiypyliaolin(i).mark = 1 Then
                                                                        cmaxcp1 = cmaxcp1 + kaishiypyliaolin(i).chang * kaishiypyliaolin(i).kuan
                                                                        yuliaokuaishu = yuliaokuaishu + 1
                                                                    End If
                                                                Next
                                                                maxcp = cmaxcp1 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan) / moushixishu
                                                                If moushiflag = 0 Then
                                                                    maxcp = 0
                                                                    maxcf = 0
                                                                End If
                                                                ' The tie rules match the other rotated block
                                                                ' without the larger-offcut-area case. So on equal
                                                                ' score with unequal offcut area, this block keeps
                                                                ' the existing best.
                                                                If ((tmp1 + ta1 + maxcp > tt1 + cmaxcp + maxcf) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And zonghongflag = 1 And kudingzonghongflag = 0) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And cmaxcp1 = maxcpmin1 And yuliaokuaishu < maxcpinnumb)) And markjk + markji + moni + moni1 + 1 <= kuaishu And tmp1 > maxcpmin Then
                                                                    kudingzonghongflag = 1
                                                                    maxcf = maxcp
                                                                    maxcpinnumb = yuliaokuaishu
                                                                    maxcpmin1 = cmaxcp1
                                                                    For i = 0 To 15
                                                                        kaishiypyliao(bcaiflag, i) = kaishiypyliaolin(i)
                                                                    Next
                                                                    kaishiypyliao(bcaiflag, 1).num = maxcpmin1
                                                                    cmaxcp = ta1
                                                                    tt1 = tmp1
                                                                    tim11 = markjk + markji + moni + moni1 + 1
                                                                    ' For the example with ja 2, the kept sizes are 2136
                                                                    ' by 1204 and 2440 by 12.
                                                                    zuijiarect1 = Rectline(1)
                                                                    zuijiarect2 = Rectline(2)
                                                                    yipaiend(ypcpinY + 1).mark = ypbls1(ypcpinY + 1).mark
                                                                    For i = 0 To ypcpinY - 1
                                                                        If yipaiend(i).mark > 0 Then
                                                                            yipaiend(i).mark = 0
                                                                        Else
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    icpos = 0
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls1(i).mark > 0 Then
                                                                            yipaiend(i) = ypbls1(i)
                                                                        Else
                                                                            icpos = i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls0(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls0(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls2(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls2(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls3(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls3(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    yipaiend(icpos) = te
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If ypbls(chline, tt).mark > 0 Then
                                                                            ypbls(chline, tt).mark = 0
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If yipaiend(tt).mark > 0 Then
                                                                            ypbls(chline, tt) = yipaiend(tt)
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ypbls(chline, ypcpinY + 1).mark = yipaiend(ypcpinY + 1).mark
                                                                    ypbls(chline, ypcpinY + 3).mark = 1
                                                                    ypbls(chline, ypcpinY + 30).x = tmp1
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                    Rectline(0).chang = 0
                                    Rectline(0).kuan = 0
                                    Rectline(0).x = 0
                                    Rectline(0).y = 0
                                    te.mark = 0
                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                    For i = 0 To ypcpinY - 1
                                        If ypbls0(i).mark > 0 Then
                                            ypbls0(i).mark = 0
                                        Else
                                            i = ypcpinY + 1
                                        End If
                                    Next
                                    P1ggg = 0
                                    limt = 0
                                    kuaishulin = 0
                                    langfei1 = 0
                                    langfei2 = 0
                                    langfei3 = 0
                                    langfei = 0
                                    perk = 0
                                    fenfujue1 = 0
                                    icflag = 0
                                    ' Fourth block: unrotated, with the strip along chang. No
                                    ' rotation conditions apply.
                                    If Bancaishensyu.chang > 0 And Bancaishensyu.kuan > 0 Then
                                        For ia = ii To ii
                                            jilu0 = 0
                                            ' Unrotated fit, as in the first block.
                                            If cpin(ia).chang <= Bancaishensyu.chang And cpin(ia).kuan <= Bancaishensyu.kuan And cpin(ia).shu > 0 Then
                                                If cpin(ia).chang * cpin(ia).kuan > fenfujue Then
                                                    fenfujue1 = 1
                                                End If
                                                ' Strip length along chang in steps of the product's
                                                ' chang: floor((2440 + 4) / (600 + 4)) = 4 for the
                                                ' example sizes.
                                                jz = Int((Bancaishensyu.chang + jufeng) / (cpin(ia).chang + jufeng))
                                                ' The 4 computed for the example is below both tim9
                                                ' caps, so strips of 4, 3, 2 and 1 pieces are all
                                                ' tried.
                                                If jz > tim9 Then
                                                    jz = tim9
                                                End If
                                                For ja = jz To 1 Step -1
                                                    For i = 0 To cplei - 1
                                                        linshicpin(i).shu = 0
                                                        cpinhh(i).shu = 0
                                                    Next
                                                    ta0 = 0
                                                    ta1 = 0
                                                    For i = 0 To 15
                                                        kaishiypyliaolin(i).mark = 0
                                                    Next
                                                    yiyongshu = linshicpin(ia).shu
                                                    If cpin(ia).shu - yiyongshu >= ja Then
                                                        ji = ja
                                                        linshicpin(ia).shu = ja
                                                        langfei1 = 0
                                                        langfei2 = 0
                                                        kuaishulin = ja
                                                        Rectline(1).chang = 0
                                                        Rectline(1).kuan = 0
                                                        Rectline(2).chang = 0
                                                        Rectline(2).kuan = 0
                                                        ' Rectline(1) is the band above the strip: ja*(c +
                                                        ' jufeng) - jufeng by K - k - jufeng, at y k +
                                                        ' jufeng. Rectline(2) is to the right: C - ja*(c +
                                                        ' jufeng) by K. With ja 4 and the example sizes,
                                                        ' these are 2412 by 916 at y 304 and 24 by 1220 at x
                                                        ' 2416.
                                                        Rectline(1).chang = ja * (cpin(ia).chang + jufeng) - jufeng
                                                        ' 916 is 1220 - 300 - 4, and Rectline(1).chang above
                                                        ' is 4 * 604 - 4 = 2412. The band covers the full
                                                        ' strip length and starts one kerf above the pieces.
                                                        Rectline(1).kuan = Bancaishensyu.kuan - cpin(ia).kuan - jufeng
                                                        Rectline(1).x = Bancaishensyu.x
                                                        Rectline(1).y = Bancaishensyu.y + cpin(ia).kuan + jufeng
                                                        ' 24 is 2440 - 4 * 604. With ja 3 it becomes 628 and
                                                        ' Rectline(1) shrinks to 1808 wide, so a shorter
                                                        ' strip moves sheet length into the right-hand
                                                        ' rectangle.
                                                        Rectline(2).chang = Bancaishensyu.chang - ja * (cpin(ia).chang + jufeng)
                                                        Rectline(2).kuan = Bancaishensyu.kuan
                                                        Rectline(2).x = Bancaishensyu.x + ja * (cpin(ia).chang + jufeng)
                                                        Rectline(2).y = Bancaishensyu.y
                                                        ic = 0
                                                        If shoudongflag = 0 Or ((Rectline(1).chang < shoudongmin Or Rectline(1).chang > shoudongmax) And (Rectline(1).kuan < shoudongmin Or Rectline(1).kuan > shoudongmax) And (Rectline(2).chang < shoudongmin Or Rectline(2).chang > shoudongmax) And (Rectline(2).kuan < shoudongmin Or Rectline(2).kuan > shoudongmax)) Then
                                                            If Rectline(1).chang >= yuliaoxianding And Rectline(1).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(0).mark = 1
                                                                kaishiypyliaolin(0).chang = Rectline(1).chang
                                                                kaishiypyliaolin(0).kuan = Rectline(1).kuan
                                                                kaishiypyliaolin(0).x = Rectline(1).x
                                                                kaishiypyliaolin(0).y = Rectline(1).y
                                                            End If
                                                            ' The example's 24 by 1220 band is listed in slot 8
                                                            ' only if yuliaoxianding is 24 or less. With ja 3
                                                            ' its 628 by 1220 qualifies up to 628.
                                                            If Rectline(2).chang >= yuliaoxianding And Rectline(2).kuan >= yuliaoxianding Then
                                                                kaishiypyliaolin(8).mark = 1
                                                                kaishiypyliaolin(8).chang = Rectline(2).chang
                                                                kaishiypyliaolin(8).kuan = Rectline(2).kuan
                                                                kaishiypyliaolin(8).x = Rectline(2).x
                                                                kaishiypyliaolin(8).y = Rectline(2).y
                                                            End If
                                                            shengyukuai = tim11 - (kuaishulin + ic)
                                                            per_cutting = (((kuaishulin + ic - tim11) * danchipeibi) + langfei1 + langfei2) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                            P1g = 0
                                                            P1gg = 0
                                                            ta4 = 0
                                                            tim6 = 0
                                                            fenfujue3 = 0
                                                            langfei3 = 0
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls1(i).mark > 0 Then
                                                                    ypbls1(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            pt = ja
                                                            If cpin(ia).shu - yiyongshu < pt Then pt = cpin(ia).shu - yiyongshu
                                                            If ja > 0 Then
                                                                For i = 0 To pt - 1
                                                                    ypbls1(i).mark = ia + 1
                                                                    ypbls1(ypcpinY + 1).mark = ii1 + 1
                                                                    ' flag 0 marks these pieces unrotated; they step c +
                                                                    ' jufeng in x.
                                                                    ypbls1(i).x = Bancaishensyu.x + (cpin(ia).chang + jufeng) * i
                                                                    ypbls1(i).y = Bancaishensyu.y
                                                                    ypbls1(i).flag = 0
                                                                    If youxian(ypbls1(i).mark - 1) > ta0 Then ta0 = youxian(ypbls1(i).mark - 1)
                                                                    ta1 = ta1 + youxian(ypbls1(i).mark - 1)
                                                                Next
                                                            End If
                                                            ta2 = 0
                                                            ta3 = 0
                                                            ' In the example Rectline(1) is 2412 by 916 =
                                                            ' 2209392 and Rectline(2) only 24 by 1220 = 29280.
                                                            ' So ta3 is 0 for the longest strip unless some
                                                            ' mdcpin entry has an area of at most 29280.
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(1).chang * Rectline(1).kuan Then
                                                                    ta2 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            For i = 0 To cplei - 1
                                                                If mdcpin(i).chang * mdcpin(i).kuan <= Rectline(2).chang * Rectline(2).kuan Then
                                                                    ta3 = youxian(i)
                                                                    i = cplei + 10
                                                                End If
                                                            Next
                                                            If te.mark > 0 Then
                                                                P1g = cpin(te.mark - 1).chang * cpin(te.mark - 1).kuan
                                                            Else
                                                                P1g = 0
                                                            End If
                                                            ' Four pieces of 600 by 300 give P1gg 720000, about
                                                            ' 24 percent of the sheet.
                                                            For i = 0 To pt - 1
                                                                P1gg = P1gg + cpin(ypbls1(i).mark - 1).chang * cpin(ypbls1(i).mark - 1).kuan
                                                            Next
                                                            For i = 0 To ypcpinY - 1
                                                                If ypbls2(i).mark > 0 Then
                                                                    ypbls2(i).mark = 0
                                                                Else
                                                                    i = ypcpinY + 1
                                                                End If
                                                            Next
                                                            icflag = 0
                                                            P1ggg = 0
                                                            ' Example: if the 600 by 300 product has youxian
                                                            ' -0.05, the four strip pieces give ta1 -0.2. With
                                                            ' ta2 and ta3 at 0, the estimate 0.8 +
                                                            ' jiashanghenxiao must reach tt1 + cmaxcp for the
                                                            ' fill to be tried.
                                                            If 1 - per_cutting + ta1 + ta2 + ta3 + jiashanghenxiao >= tt1 + cmaxcp Or moushiflag = 1 Then
                                                                For i = 0 To cplei * 10 - 1
                                                                    If fenpaixiao(i, 1002).mark = 1 Then
                                                                        If fenpaixiao(i, 1002).x = Rectline(1).chang And fenpaixiao(i, 1002).y = Rectline(1).kuan Then
                                                                            icflag = 1
                                                                            jie0 = i
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Else
                                                                        i = cplei * 10 + 50
                                                                    End If
                                                                Next
                                                                If tim1 = tim8 Then
                                                                    icflag = 0
                                                                End If
                                                                icflag = 0
                                                                If icflag = 0 Then
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 0 Then
                                                                            jg = i
                                                                            If i = cplei * 10 - 1 Then
                                                                                jg = cplei * 10 + 2
                                                                            End If
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    ' The 2412 by 916 example rectangle passes the size
                                                                    ' gate for any zuixiaobanchang up to 916, provided
                                                                    ' its 2209392 of area reaches that of
                                                                    ' mdcpinyong(cplei - 1).
                                                                    If Rectline(1).chang >= zuixiaobanchang And Rectline(1).kuan >= zuixiaobanchang And Rectline(1).chang * Rectline(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                        ta4 = ta4 + zuihou(ia, Rectline(1), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i) = zuihouypyliao(i)
                                                                            kaishiypyliaolin(i).x = zuihouypyliao(i).x + Rectline(1).x
                                                                            kaishiypyliaolin(i).y = zuihouypyliao(i).y + Rectline(1).y
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                            End If
                                                                        Next
                                                                        If yipaiend1(1000).mark = 0 Then
                                                                            fenpaixiao(jg, 1002).mark = 1
                                                                            fenpaixiao(jg, 1002).x = Rectline(1).chang
                                                                            fenpaixiao(jg, 1002).y = Rectline(1).kuan
                                                                        End If
                                                                        For i = 0 To ypcpinY - 1
                                                                            If yipaiend1(i).mark > 0 Then
                                                                                tim6 = i + 1
                                                                                ypbls2(i) = yipaiend1(i)
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    fenpaixiao(jg, i) = yipaiend1(i)
                                                                                End If
                                                                                ypbls2(i).x = yipaiend1(i).x + Rectline(1).x
                                                                                ypbls2(i).y = yipaiend1(i).y + Rectline(1).y
                                                                                linshicpin(ypbls2(i).mark - 1).shu = linshicpin(ypbls2(i).mark - 1).shu + 1
                                                                                P1ggg = P1ggg + cpin(yipaiend1(i).mark - 1).chang * cpin(yipaiend1(i).mark - 1).kuan
                                                                                If youxian(ypbls2(i).mark - 1) > ta0 Then ta0 = youxian(ypbls2(i).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls2(i).mark - 1)
                                                                            Else
                                                                                i = ypcpinY + 1
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Else
                                                                    For i = 0 To 7
                                                                        kaishiypyliaolin(i) = Kongpaixiao(jie0, i)
                                                                        kaishiypyliaolin(i).x = Kongpaixiao(jie0, i).x + Rectline(1).x
                                                                        kaishiypyliaolin(i).y = Kongpaixiao(jie0, i).y + Rectline(1).y
                                                                    Next
                                                                    For tt = 0 To 999
                                                                        If fenpaixiao(jie0, tt).mark > 0 Then
                                                                            tim6 = tt + 1
                                                                            ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            ypbls2(tt) = fenpaixiao(jie0, tt)
                                                                            ypbls2(tt).x = fenpaixiao(jie0, tt).x + Rectline(1).x
                                                                            ypbls2(tt).y = fenpaixiao(jie0, tt).y + Rectline(1).y
                                                                            linshicpin(ypbls2(tt).mark - 1).shu = linshicpin(ypbls2(tt).mark - 1).shu + 1
                                                                            P1ggg = P1ggg + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                            If youxian(ypbls2(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls2(tt).mark - 1)
                                                                            ta1 = ta1 + youxian(ypbls2(tt).mark - 1)
                                                                        Else
                                                                            tt = 2000
                                                                        End If
                                                                    Next
                                                                End If
                                                                kuaishulin = kuaishulin + tim6
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        ypbls3(i).mark = 0
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: 2209392 of area with 1900000 placed
                                                                ' leaves 309392, a per_cutting of 309392 / 2976800 =
                                                                ' 0.104.
                                                                langfei3 = Rectline(1).chang * Rectline(1).kuan - P1ggg
                                                                per_cutting = (((kuaishulin - tim11) * danchipeibi) + langfei1 + langfei2 + langfei3) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                shengyukuai = tim11 - kuaishulin
                                                                If 1 - per_cutting + ta1 + ta3 + jiashanghenxiao >= tt1 + cmaxcp And kuaishulin <= kuaishu Or moushiflag = 1 Then
                                                                    icflag = 0
                                                                    For i = 0 To cplei * 10 - 1
                                                                        If fenpaixiao(i, 1002).mark = 1 Then
                                                                            If fenpaixiao(i, 1002).x = Rectline(2).chang And fenpaixiao(i, 1002).y = Rectline(2).kuan Then
                                                                                icflag = 1
                                                                                jie0 = i
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Else
                                                                            i = cplei * 10 + 50
                                                                        End If
                                                                    Next
                                                                    If tim1 = tim8 Then
                                                                        icflag = 0
                                                                    End If
                                                                    icflag = 0
                                                                    If icflag = 0 Then
                                                                        For i = 0 To cplei * 10 - 1
                                                                            If fenpaixiao(i, 1002).mark = 0 Then
                                                                                jg = i
                                                                                If i = cplei * 10 - 1 Then
                                                                                    jg = cplei * 10 + 2
                                                                                End If
                                                                                i = cplei * 10 + 50
                                                                            End If
                                                                        Next
                                                                        ' The example's 24 by 1220 band fails this gate for
                                                                        ' any zuixiaobanchang above 24, and P1g then keeps
                                                                        ' the 0 it was given for this candidate.
                                                                        If Rectline(2).chang >= zuixiaobanchang And Rectline(2).kuan >= zuixiaobanchang And Rectline(2).chang * Rectline(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan Then
                                                                            ' P1g is reused here to hold the Rectline(2) fill
                                                                            ' before it is added to ta4. The tt22 sum of this
                                                                            ' block depends on that, so P1g does not mean te's
                                                                            ' area in this block.
                                                                            P1g = zuihou(ia, Rectline(2), Bancaixuanzhan, tt1, langfei1 + langfei2 + langfei3, ta1, cmaxcp)
                                                                            ta4 = ta4 + P1g
                                                                            For i = 0 To 7
                                                                                kaishiypyliaolin(i + 8) = zuihouypyliao(i)
                                                                                kaishiypyliaolin(i + 8).x = zuihouypyliao(i).x + Rectline(2).x
                                                                                kaishiypyliaolin(i + 8).y = zuihouypyliao(i).y + Rectline(2).y
                                                                                If yipaiend1(1000).mark = 0 Then
                                                                                    Kongpaixiao(jg, i) = zuihouypyliao(i)
                                                                                End If
                                                                            Next
                                                                            If yipaiend1(1000).mark = 0 Then
                                                                                fenpaixiao(jg, 1002).mark = 1
                                                                                fenpaixiao(jg, 1002).x = Rectline(2).chang
                                                                                fenpaixiao(jg, 1002).y = Rectline(2).kuan
                                                                            End If
                                                                            For i = 0 To ypcpinY - 1
                                                                                If yipaiend1(i).mark > 0 Then
                                                                                    ypbls3(i) = yipaiend1(i)
                                                                                    If yipaiend1(1000).mark = 0 Then
                                                                                        fenpaixiao(jg, i) = yipaiend1(i)
                                                                                    End If
                                                                                    ypbls3(i).x = yipaiend1(i).x + Rectline(2).x
                                                                                    ypbls3(i).y = yipaiend1(i).y + Rectline(2).y
                                                                                    linshicpin(ypbls3(i).mark - 1).shu = linshicpin(ypbls3(i).mark - 1).shu + 1
                                                                                    If youxian(ypbls3(i).mark - 1) > ta0 Then ta0 = youxian(ypbls3(i).mark - 1)
                                                                                    ta1 = ta1 + youxian(ypbls3(i).mark - 1)
                                                                                Else
                                                                                    i = ypcpinY + 1
                                                                                End If
                                                                            Next
                                                                        End If
                                                                    Else
                                                                        For i = 0 To 7
                                                                            kaishiypyliaolin(i + 8) = Kongpaixiao(jie0, i)
                                                                            kaishiypyliaolin(i + 8).x = Kongpaixiao(jie0, i).x + Rectline(2).x
                                                                            kaishiypyliaolin(i + 8).y = Kongpaixiao(jie0, i).y + Rectline(2).y
                                                                        Next
                                                                        For tt = 0 To 999
                                                                            If fenpaixiao(jie0, tt).mark > 0 Then
                                                                                ta4 = ta4 + cpin(fenpaixiao(jie0, tt).mark - 1).chang * cpin(fenpaixiao(jie0, tt).mark - 1).kuan
                                                                                ypbls3(tt) = fenpaixiao(jie0, tt)
                                                                                ypbls3(tt).x = fenpaixiao(jie0, tt).x + Rectline(2).x
                                                                                ypbls3(tt).y = fenpaixiao(jie0, tt).y + Rectline(2).y
                                                                                linshicpin(ypbls3(tt).mark - 1).shu = linshicpin(ypbls3(tt).mark - 1).shu + 1
                                                                                If youxian(ypbls3(tt).mark - 1) > ta0 Then ta0 = youxian(ypbls3(tt).mark - 1)
                                                                                ta1 = ta1 + youxian(ypbls3(tt).mark - 1)
                                                                            Else
                                                                                tt = 2000
                                                                            End If
                                                                        Next
                                                                    End If
                                                                End If
                                                                ' In this block P1g holds zuihou's return for
                                                                ' Rectline(2), which was already added to ta4, so
                                                                ' this total leaves P1g out. Adding it back as the
                                                                ' other blocks do would count that fill twice and
                                                                ' raise tmp1.
                                                                tt22 = P1gg + langfei + ta4
                                                                markjk = 0
                                                                markji = 0
                                                                moni = 0
                                                                moni1 = 0
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls0(i).mark > 0 Then
                                                                        markjk = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls2(i).mark > 0 Then
                                                                        markji = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls3(i).mark > 0 Then
                                                                        moni = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                For i = 0 To ypcpinY - 1
                                                                    If ypbls1(i).mark > 0 Then
                                                                        moni1 = i + 1
                                                                    Else
                                                                        i = ypcpinY + 1
                                                                    End If
                                                                Next
                                                                ' Example: 720000 of strip plus 1900000 from the
                                                                ' Rectline(1) fill gives 2620000 / 2976800 = 0.880.
                                                                tmp1 = tt22 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                per_cutting = (((tim11 - (markjk + markji + moni + moni1 + 1)) * danchipeibi) + tt22) / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan)
                                                                cmaxcp1 = 0
                                                                yuliaokuaishu = 0
                                                                For i = 0 To 15
                                                                    If kaishiypyliaolin(i).mark = 1 Then
                                                                        cmaxcp1 = cmaxcp1 + kaishiypyliaolin(i).chang * kaishiypyliaolin(i).kuan
                                                                        yuliaokuaishu = yuliaokuaishu + 1
                                                                    End If
                                                                Next
                                                                maxcp = cmaxcp1 / (Bancaixuanzhan.chang * Bancaixuanzhan.kuan) / moushixishu
                                                                If moushiflag = 0 Then
                                                                    maxcp = 0
                                                                    maxcf = 0
                                                                End If
                                                                ' The tie rules match the first unrotated block:
                                                                ' with zonghongflag 0, an unrotated candidate takes
                                                                ' over a rotated best of equal score.
                                                                If ((tmp1 + ta1 + maxcp > tt1 + cmaxcp + maxcf) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And zonghongflag = 0 And kudingzonghongflag = 1) Or (tmp1 + ta1 + maxcp = tt1 + cmaxcp + maxcf And cmaxcp1 = maxcpmin1 And yuliaokuaishu < maxcpinnumb)) And markjk + markji + moni + moni1 + 1 <= kuaishu And tmp1 > maxcpmin Then
                                                                    ' Example with zonghongflag 0: a rotated best at
                                                                    ' score 0.85 and this unrotated candidate tying at
                                                                    ' 0.85 make this one the best. kudingzonghongflag
                                                                    ' returns to 0, so a later rotated candidate tying
                                                                    ' again cannot take over through the orientation
                                                                    ' rule alone.
                                                                    kudingzonghongflag = 0
                                                                    maxcf = maxcp
                                                                    maxcpinnumb = yuliaokuaishu
                                                                    maxcpmin1 = cmaxcp1
                                                                    For i = 0 To 15
                                                                        kaishiypyliao(bcaiflag, i) = kaishiypyliaolin(i)
                                                                    Next
                                                                    kaishiypyliao(bcaiflag, 1).num = maxcpmin1
                                                                    cmaxcp = ta1
                                                                    tt1 = tmp1
                                                                    tim11 = markjk + markji + moni + moni1 + 1
                                                                    ' For the example with ja 4, the kept sizes are 2412
                                                                    ' by 916 and 24 by 1220, which the record drops
                                                                    ' after the commit compare against.
                                                                    zuijiarect1 = Rectline(1)
                                                                    zuijiarect2 = Rectline(2)
                                                                    yipaiend(ypcpinY + 1).mark = ypbls1(ypcpinY + 1).mark
                                                                    For i = 0 To ypcpinY - 1
                                                                        If yipaiend(i).mark > 0 Then
                                                                            yipaiend(i).mark = 0
                                                                        Else
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    icpos = 0
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls1(i).mark > 0 Then
                                                                            yipaiend(i) = ypbls1(i)
                                                                        Else
                                                                            icpos = i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls0(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls0(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls2(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls2(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For i = 0 To ypcpinY - 1
                                                                        If ypbls3(i).mark > 0 Then
                                                                            yipaiend(i + icpos) = ypbls3(i)
                                                                        Else
                                                                            icpos = icpos + i
                                                                            i = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    yipaiend(icpos) = te
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If ypbls(chline, tt).mark > 0 Then
                                                                            ypbls(chline, tt).mark = 0
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    For tt = 0 To ypcpinY - 1
                                                                        If yipaiend(tt).mark > 0 Then
                                                                            ypbls(chline, tt) = yipaiend(tt)
                                                                        Else
                                                                            tt = ypcpinY + 1
                                                                        End If
                                                                    Next
                                                                    ypbls(chline, ypcpinY + 1).mark = yipaiend(ypcpinY + 1).mark
                                                                    ypbls(chline, ypcpinY + 3).mark = 1
                                                                    ypbls(chline, ypcpinY + 30).x = tmp1
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        Next
                        ' tt1 is not reset between products, so once any candidate is accepted
                        ' every later product adds 1 here. When pxshu passes flagpxianding the
                        ' product loop stops and the best so far is committed.
                        If tt1 > 0 Then
                            pxshu = pxshu + 1
                        End If
                        ' Example with flagpxianding 3: once a candidate has been accepted, the
                        ' search examines at most three more products with demand after the one
                        ' where that happened, then stops and commits.
                        If pxshu > flagpxianding Then
                            ii = cplei + 1
                        End If
                    End If
                Next
                ' The score slot was reset to 0 at the start of the pass, so a positive value
                ' means some candidate was accepted. A stop request in mid-search still
                ' reaches this point, and the best found so far is committed.
                If ypbls(chline, ypcpinY + 30).x > 0 Then
                    ' The copy stops at the first empty entry, which the te write on acceptance
                    ' places right after the last piece. So no piece of an older, longer best is
                    ' carried into ypcpin.
                    For tt = 0 To ypcpinY - 1
                        If ypbls(chline, tt).mark > 0 Then
                            ' Commit: the pass's best is copied into ypcpin row bcaiflag
                            ' together with its stock index, marker and score.
                            ypcpin(bcaiflag, tt) = ypbls(chline, tt)
                        Else
                            tt = ypcpinY + 1
                        End If
                    Next
                    ' These three slots lie past the copied prefix, which ends before ypcpinY, so
                    ' they are copied one by one.
                    ypcpin(bcaiflag, ypcpinY + 1).mark = ypbls(chline, ypcpinY + 1).mark
                    ypcpin(bcaiflag, ypcpinY + 3).mark = ypbls(chline, ypcpinY + 3).mark
                    ypcpin(bcaiflag, ypcpinY + 30).x = ypbls(chline, ypcpinY + 30).x
                    For i = 0 To ypcpinY - 1
                        If ypcpin(bcaiflag, i).mark > 0 Then
                            ' Per-product counts go into .num of slot ypcpinY + mark, so
                            ' product p is counted at ypcpinY + 1 + p. Slot ypcpinY + 1 shares
                            ' its element with the stock index kept in .mark. These counts
                            ' must start at 0; after each commit the row for the next pattern
                            ' is cleared below.
                            ypcpin(bcaiflag, ypcpinY + ypcpin(bcaiflag, i).mark).num = ypcpin(bcaiflag, ypcpinY + ypcpin(bcaiflag, i).mark).num + 1
                        Else
                            i = ypcpinY + 1
                        End If
                    Next
                    ' The repeat count starts at 10^6 and takes the smallest whole number of
                    ' sheets that every product's remaining demand can fill. Example: 3 of
                    ' product 0 per sheet with 50 left gives 16, and 2 of product 2 with 20
                    ' left gives 10. The count is 10 before the stock cap.
                    cpinnumb = 10 ^ 6
                    ' Starts at 1 because slot ypcpinY + i counts product i - 1.
                    For i = 1 To cplei
                        If ypcpin(bcaiflag, ypcpinY + i).num > 0 Then
                            ' The / operator gives a floating result and Int floors it, so 50 / 3
                            ' = 16.67 gives 16. A positive quotient below 1 gives 0, which is the
                            ' case handled next.
                            If Int(cpin(i - 1).shu / ypcpin(bcaiflag, ypcpinY + i).num) < cpinnumb Then
                                cpinnumb = Int(cpin(i - 1).shu / ypcpin(bcaiflag, ypcpinY + i).num)
                            End If
                            ' A product whose remaining demand is below its per-sheet count
                            ' moves that remainder to linshicpin10, and its demand drops to 0.
                            ' cpinnumb has already become 0 in that case, so the pattern is
                            ' not recorded and the While loop ends at the zero check below.
                            If Int(cpin(i - 1).shu / ypcpin(bcaiflag, ypcpinY + i).num) = 0 Then
                                ' The dropped remainder is kept per product in linshicpin10, which
                                ' starts at 0 on each call of this method.
                                linshicpin10(i - 1) = linshicpin10(i - 1) + cpin(i - 1).shu
                                cpin(i - 1).shu = 0
                            End If
                        End If
                    Next
                    ' The remaining stock count of this sheet type caps the repeat count; slot
                    ' ypcpinY + 1 holds its index + 1.
                    If yuliao(ypcpin(bcaiflag, ypcpinY + 1).mark - 1).shu < cpinnumb Then cpinnumb = yuliao(ypcpin(bcaiflag, ypcpinY + 1).mark - 1).shu
                    ' Slot ypcpinY sits just below the per-product count slots, which begin at
                    ' ypcpinY + 1. Its num field therefore holds the repeat count without clashing
                    ' with any product's count.
                    ypcpin(bcaiflag, ypcpinY).num = cpinnumb
                    ypcpin(bcaiflag, ypcpinY + 2).mark = 5
                    ' Slot 0 of the offcut row gets the repeat count. Slot 1 already holds the
                    ' offcut area, set on acceptance.
                    kaishiypyliao(bcaiflag, 0).num = cpinnumb
                    ' A repeat count of 0 ends planning.
                    If ypcpin(bcaiflag, ypcpinY).num = 0 Then
                        ' Setting tim2 ends the While only at its next check, so the record drops
                        ' below still run for this pass.
                        tim2 = 1
                    End If
                    ' For a positive count, each product's demand drops by its per-sheet count
                    ' times the repeat count.
                    If ypcpin(bcaiflag, ypcpinY).num > 0 Then
                        ' Demand never goes negative here. For every product in the pattern, the
                        ' repeat count is at most floor(shu / per-sheet count), and products
                        ' outside the pattern have a count of 0 and are unchanged.
                        For i = 0 To cplei - 1
                            ' Continuing the repeat-count example with 8 sheets of this stock
                            ' left: cpinnumb is 8, product 0 drops from 50 to 26 and product 2
                            ' from 20 to 4.
                            cpin(i).shu = cpin(i).shu - ypcpin(bcaiflag, ypcpinY + 1 + i).num * ypcpin(bcaiflag, ypcpinY).num
                        Next
                        ' bcaiflag moves to the next row before the stock deduction, so the
                        ' deduction reads the stock index from row bcaiflag - 1. Swapping the
                        ' two lines would deduct from the stock named in the still empty next
                        ' row.
                        bcaiflag = bcaiflag + 1
                        ' Stock of this type drops by the repeat count.
                        yuliao(ypcpin(bcaiflag - 1, ypcpinY + 1).mark - 1).shu = yuliao(ypcpin(bcaiflag - 1, ypcpinY + 1).mark - 1).shu - cpinnumb
                        If bcaiflag < cplei Then
                            ' ReportProgress takes an Integer, so the Double percentage is
                            ' rounded. With bcaiflag 3 and cplei 9 it reports 4 / 10 * 100 =
                            ' 40. Once bcaiflag reaches cplei, the second formula approaches
                            ' 100 without reaching it; 12 rows give 92.
                            BackgroundWorker1.ReportProgress((bcaiflag + 1) / (cplei + 1) * 100, kkkkzl)
                        Else
                            BackgroundWorker1.ReportProgress((bcaiflag) / (bcaiflag + 1) * 100, kkkkzl)
                        End If
                        ' Clears the next row's piece list, its per-product counts and marker
                        ' slots ypcpinY to ypcpinY + 8, so counting for the next pattern
                        ' starts from zero.
                        For tt = 0 To ypcpinY - 1
                            ' The next row's piece prefix is cleared up to its first empty entry.
                            ' The row is then ready for the next commit's copy, which likewise
                            ' stops at a terminator.
                            If ypcpin(bcaiflag, tt).mark > 0 Then
                                ypcpin(bcaiflag, tt).mark = 0
                            Else
                                tt = ypcpinY + 1
                            End If
                        Next
                        ' Per-product counts of the next row must start at 0, because the
                        ' counting after a commit adds to them.
                        For tt = 0 To cplei - 1
                            ypcpin(bcaiflag, tt + ypcpinY + 1).num = 0
                        Next
                        For tt = ypcpinY To ypcpinY + 8
                            ypcpin(bcaiflag, tt).mark = 0
                        Next
                    End If
                    ' Only row 0 is examined. If it holds the record for the chosen
                    ' Rectline(1) size, it is dropped and the following occupied rows shift up
                    ' one, which keeps the rows packed for the first-free scans.
                    For i = 0 To 0
                        If fenpaixiao(i, 1002).mark > 0 Then
                            If fenpaixiao(i, 1002).x = zuijiarect1.chang And fenpaixiao(i, 1002).y = zuijiarect1.kuan Then
                                fenpaixiao(i, 1002).mark = 0
                                For tt = i To cplei * 10 - 1
                                    ' tt + 1 reaches at most cplei * 10, which lies inside the
                                    ' ReDim bound of cplei * 10 + 5, so reading the row after the
                                    ' last scanned one stays in range.
                                    If fenpaixiao(tt + 1, 1002).mark > 0 Then
                                        For i1 = 0 To 1009
                                            fenpaixiao(tt, i1) = fenpaixiao(tt + 1, i1)
                                        Next
                                        fenpaixiao(tt + 1, 1002).mark = 0
                                    Else
                                        tt = cplei * 10 + 10
                                    End If
                                Next
                                i = cplei * 10 + 10
                            End If
                        Else
                            i = cplei * 10 + 10
                        End If
                    Next
                    ' The same check for the chosen Rectline(2) size, made against row 0 as it
                    ' stands after the shift above.
                    For i = 0 To 0
                        ' Row 0 is read again because the Rectline(1) drop may have shifted rows
                        ' up. If both chosen leftovers have the same size, a second record with
                        ' that key can be dropped here.
                        If fenpaixiao(i, 1002).mark > 0 Then
                            If fenpaixiao(i, 1002).x = zuijiarect2.chang And fenpaixiao(i, 1002).y = zuijiarect2.kuan Then
                                fenpaixiao(i, 1002).mark = 0
                                For tt = i To cplei * 10 - 1
                                    If fenpaixiao(tt + 1, 1002).mark > 0 Then
                                        For i1 = 0 To 1009
                                            fenpaixiao(tt, i1) = fenpaixiao(tt + 1, i1)
                                        Next
                                        fenpaixiao(tt + 1, 1002).mark = 0
                                    Else
                                        tt = cplei * 10 + 10
                                    End If
                                Next
                                i = cplei * 10 + 10
                            End If
                        Else
                            i = cplei * 10 + 10
                        End If
                    Next
                Else
                    ' No candidate scored above 0 in this pass, so the While loop ends.
                    tim2 = 1
                End If
            End While
        Next
    End Sub
End Class
