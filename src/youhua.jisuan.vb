' Scores one finished cutting plan in pass slot ge and keeps it when it beats the best plan
' recorded for kind kkkkzl. Each ypcpin row a lists 1-based cpin part indices up to the first 0,
' with the repeat count at column ypcpinY, a 1-based sheet index at ypcpinY + 1, and at ypcpinY +
' 2 a mark where 5 selects yuliao instead of bcai. Areas are summed into the per-slot arrays,
' turned into ratios and compared with ypcpinzongyouhua, ypcpinzongkouchu and ypcpinzongyuliao. A
' winning plan is copied, its indices are replaced by the referenced entries' marks, and it is
' saved as nested ArrayLists.
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

    '未排完的标志
    '定义最好一个
    '定义最好的一种类型
    '定义一种类型面积
    '定义一种类型的总面积
    '定义一种类型的总面积

    
    '计算
    Public Sub jisuan(ByVal ge As Integer)

        ' When paiwanflag is 0 the sub returns before clearing anything, so slot ge keeps whatever
        ' totals it already held.
        If paiwanflag = 0 Then Exit Sub
        Dim a, b, c As Integer
        Dim bili, bilisum1, bilisum2 As Single
        Dim chicuen(cplei) As Integer
        ' Clearing slot ge first lets a pass be scored again without adding onto its earlier
        ' totals.
        sumzong1(ge) = 0
        sumzong(ge) = 0
        bcaizong(ge) = 0
        zonggongkuai(ge) = 0
        sumarea(ge) = 0
        yong(ge) = 0
        Dim zheceng As Single
        Dim yuantiao As Single
        Dim yuantiaoyu As Single = 0
        Dim yuantiaozong As Single = 0
        bilisum1 = 0
        bilisum2 = 0
        zheceng = 0

        For a = 0 To bcaiflag - 1

            ' zheceng sums, over all rows, the product of kaishiypyliao columns 1 and 0 and later
            ' breaks ties between plans.
            zheceng = zheceng + kaishiypyliao(a, 1).num * kaishiypyliao(a, 0).num
            '===========================================
            For c = 0 To cplei - 1
                chicuen(c) = 0
            Next

            ' sumarea is reset per row, so after the inner loop it holds only this row's part area
            ' times its repeat count.
            sumarea(ge) = 0
            sumarea1(ge) = 0

            For b = 0 To ypcpinY - 1

                ' A mark of 0 ends the row's part list.
                If ypcpin(a, b).mark = 0 Then Exit For
                chicuen(ypcpin(a, b).mark - 1) = chicuen(ypcpin(a, b).mark - 1) + 1 * ypcpin(a, ypcpinY).num

                sumarea(ge) = (cpin(ypcpin(a, b).mark - 1).chang * cpin(ypcpin(a, b).mark - 1).kuan) * ypcpin(a, ypcpinY).num + sumarea(ge)
                If a = bcaiflag - 1 Then
                    yuantiao = (cpin(ypcpin(a, b).mark - 1).chang * cpin(ypcpin(a, b).mark - 1).kuan) + yuantiao
                End If

            Next
            yuantiaoyu = yuantiao
            If ypcpin(a, ypcpinY + 2).mark <> 5 Then

                ' Percentage use of one sheet: e.g. parts totalling 480,000 per copy, repeated 3
                ' times, give sumarea 1,440,000; divided by 3 and by a 1000 by 800 sheet gives 60.
                yong(ge) = sumarea(ge) / ypcpin(a, ypcpinY).num / (bcai(ypcpin(a, ypcpinY + 1).mark - 1).chang * bcai(ypcpin(a, ypcpinY + 1).mark - 1).kuan) * 100
                If a = bcaiflag - 1 Then
                    ' For the last row yuantiao becomes sheet area minus part area, the offcut
                    ' left on that sheet, and yuantiaozong keeps the full sheet area.
                    yuantiao = (bcai(ypcpin(a, ypcpinY + 1).mark - 1).chang * bcai(ypcpin(a, ypcpinY + 1).mark - 1).kuan) - yuantiao
                    yuantiaozong = bcai(ypcpin(a, ypcpinY + 1).mark - 1).chang * bcai(ypcpin(a, ypcpinY + 1).mark - 1).kuan
                End If
            Else

                yong(ge) = sumarea(ge) / ypcpin(a, ypcpinY).num / (yuliao(ypcpin(a, ypcpinY + 1).mark - 1).chang * yuliao(ypcpin(a, ypcpinY + 1).mark - 1).kuan) * 100

                If a = bcaiflag - 1 Then
                    yuantiao = (yuliao(ypcpin(a, ypcpinY + 1).mark - 1).chang * yuliao(ypcpin(a, ypcpinY + 1).mark - 1).kuan) - yuantiao
                    yuantiaozong = (yuliao(ypcpin(a, ypcpinY + 1).mark - 1).chang * yuliao(ypcpin(a, ypcpinY + 1).mark - 1).kuan)
                End If
            End If
            sumzong(ge) = sumzong(ge) + sumarea(ge)
            sumzong1(ge) = sumzong(ge)
            If ypcpin(a, ypcpinY + 2).mark <> 5 Then
                ' Adds sheet area times repeat count, using whichever table the row's ypcpinY + 2
                ' mark selects.
                bcaizong(ge) = bcaizong(ge) + (bcai(ypcpin(a, ypcpinY + 1).mark - 1).chang * bcai(ypcpin(a, ypcpinY + 1).mark - 1).kuan) * ypcpin(a, ypcpinY).num
                '获得用板总量
            Else
                bcaizong(ge) = bcaizong(ge) + (yuliao(ypcpin(a, ypcpinY + 1).mark - 1).chang * yuliao(ypcpin(a, ypcpinY + 1).mark - 1).kuan) * ypcpin(a, ypcpinY).num
            End If
        Next

        sumzong1(ge) = sumzong1(ge) + zheceng
        '  获得板材所用的总块数
        For a = 0 To bcaiflag - 1
            For c = 0 To ypcpinY - 1
                If ypcpin(a, c).mark > 0 Then
                    ' Each nonzero part entry adds the row's repeat count, so zonggongkuai counts
                    ' every piece cut across all copies.
                    zonggongkuai(ge) = zonggongkuai(ge) + ypcpin(a, ypcpinY).num
                Else
                    ' Pushing c past ypcpinY ends the loop at the first 0 mark.
                    c = ypcpinY + 1
                End If
            Next
        Next
        
        '计算比例
        If bcaizong(ge) > 0 Then
            ' Rounding to six decimals makes near-equal ratios compare as ties below; e.g.
            ' 8,000,000 part area on 10,000,000 sheet area gives 0.800000.
            bili = Microsoft.VisualBasic.Format(sumzong(ge) / bcaizong(ge), "0.000000")

            If bcaiflag > 1 And ypcpin(bcaiflag - 1, ypcpinY).num = 1 Then

                ' When the last row is a single copy it is left out of the second ratio: e.g. 8.5M
                ' on 10M minus a 0.5M part on a 1M sheet gives 8.0M on 9M, 0.888889.
                sumzong2(ge) = sumzong(ge) - yuantiaoyu
                bcaizong2(ge) = bcaizong(ge) - yuantiaozong

            Else
                sumzong2(ge) = sumzong(ge)
                bcaizong2(ge) = bcaizong(ge)

            End If

            bilisum1 = Microsoft.VisualBasic.Format(sumzong2(ge) / bcaizong2(ge), "0.000000")
            '===========================
            zuihaoyige1 = ypcpinzongyouhua(kkkkzl)
            zuihaoyige = ypcpinzongkouchu(kkkkzl)
            zuihaoyigeyu = ypcpinzongyuliao(kkkkzl)
            ' And binds tighter than Or: a plan wins on higher bili, or equal bili with higher
            ' bilisum1, or both equal with higher zheceng; bilisum1 must also not drop by more
            ' than bili rose, e.g. best 0.80 and 0.85 against new 0.82 and 0.83 passes, 0.82 and
            ' 0.82 fails.
            If ((bili > zuihaoyige1 Or bilisum1 > zuihaoyige And bili = zuihaoyige1 Or zheceng > zuihaoyigeyu And bilisum1 = zuihaoyige And bili = zuihaoyige1) And bilisum1 - zuihaoyige >= zuihaoyige1 - bili) And moushiflag = 0 Then
                ypcpinzongkouchu(kkkkzl) = bilisum1
                zuihaoyigezong = bili
                zuihouyitiao = yuantiao
                ypcpinzongyouhua(kkkkzl) = bili
                fanzuidaliyonglv = ge
                ' Slot youhuacishu + 1, past every pass, sums the kept plans of the run's kinds
                ' for jieguo3.
                sumzong(youhuacishu + 1) = sumzong(youhuacishu + 1) + sumzong(ge)
                sumzong1(youhuacishu + 1) = sumzong1(youhuacishu + 1) + sumzong1(ge)
                sumzong2(youhuacishu + 1) = sumzong2(youhuacishu + 1) + sumzong2(ge)
                bcaizong(youhuacishu + 1) = bcaizong(youhuacishu + 1) + bcaizong(ge)
                bcaizong2(youhuacishu + 1) = bcaizong2(youhuacishu + 1) + bcaizong2(ge)
                zonggongkuai(youhuacishu + 1) = zonggongkuai(youhuacishu + 1) + zonggongkuai(ge)
                ypflagcun = bcaiflag
                ypcpinzongyuliao(kkkkzl) = zheceng
                For a = 0 To bcaiflag - 1
                    For b = 0 To ypcpinY + ypcpinY1 - 1
                        ypcpincun(a, b) = ypcpin(a, b)
                    Next

                    For b = 0 To 15
                        kaishiypyliaocun(a, b) = kaishiypyliao(a, b)
                    Next

                Next

                For a = 0 To bclei - 1
                    bcaicun(a) = bcai(a)
                Next

                For a = 0 To yulei - 1
                    yuliaocun(a) = yuliao(a)
                Next

                kaishiypyliaocun(0, 2).num = zheceng

                If zhuanhuanflag = 1 Then
                    zhuanhuan()
                End If
                For a = 0 To bcaiflag - 1
                    If ypcpin(a, ypcpinY + 2).mark <> 5 Then

                        ' From here ypcpin is changed in place, its sheet and part indices
                        ' replaced by the marks of the entries they point to.
                        ypcpin(a, ypcpinY + 1).mark = bcai(ypcpin(a, ypcpinY + 1).mark - 1).mark
                    Else

                        ypcpin(a, ypcpinY + 1).mark = yuliao(ypcpin(a, ypcpinY + 1).mark - 1).mark
                    End If

                    For b = 0 To ypcpinY - 1

                        If ypcpin(a, b).mark > 0 Then
                            ypcpin(a, b).mark = cuncpinzhen(ypcpin(a, b).mark - 1).mark
                        Else
                            ' Setting b beyond the loop's bound stops the scan at the first empty
                            ' entry.
                            b = ypcpinY + 50
                        End If
                    Next
                Next

                Dim paibaitu As ArrayList
                Dim paibaitu1 As ArrayList
                Dim pu As ArrayList
                Dim pu1 As ArrayList
                paibaitu = New ArrayList
                paibaitu1 = New ArrayList

                For a = 0 To bcaiflag - 1
                    pu1 = New ArrayList
                    pu = New ArrayList

                    For b = 0 To ypcpinY + ypcpinY1 - 1

                        ' ypcpincun is copied again so the saved plan holds the remapped marks
                        ' rather than the indices copied earlier.
                        ypcpincun(a, b) = ypcpin(a, b)
                        pu1.Add(ypcpin(a, b))


                    Next
                    paibaitu.Add(pu1)

                    For b = 0 To 15
                        kaishiypyliaocun(a, b) = kaishiypyliao(a, b)
                        pu.Add(kaishiypyliao(a, b))

                    Next
                    paibaitu1.Add(pu)
                Next

                ' Each list in ypcpinzong and ypcpinzongyu holds one inner ArrayList per row of
                ' the winning plan.
                ypcpinzong(kkkkzl) = paibaitu
                ypcpinzongyu(kkkkzl) = paibaitu1

            End If
        End If

    End Sub
End Class
