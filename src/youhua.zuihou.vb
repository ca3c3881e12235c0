Partial Public Class youhua
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Fills the region bancaili with the best of several layouts of each part type from
    ''' zuihoukaishi on. Each layout is followed by recursive filling, through zuihou1, of the two
    ''' strips it leaves. Returns the part area of the chosen layout, or 0 when no candidate is
    ''' accepted. The chosen layout is left in yipaiend1 as a packed list ended by the first mark 0.
    ''' Its leftover rectangles go in zuihouypyliao(0 to 7) and its piece count in shengyukuai.
    ''' zuihoubancai is the whole board and gives the board-wide ratio in test A. zuihoulangfei and
    ''' zuihouyouxian4 are the waste and youxian totals carried in. Test A must reach
    ''' zuihoumaxliyonglv plus zuihouyouxian2.
    ''' </summary>
    Private Function zuihou(ByVal zuihoukaishi As Integer, ByVal bancaili As bancai, ByVal zuihoubancai As bancai, ByVal zuihoumaxliyonglv As Single, ByVal zuihoulangfei As Single, ByVal zuihouyouxian4 As Single, ByVal zuihouyouxian2 As Single) As Single
        ' Until a candidate is accepted, the whole region is reported as the only leftover, in
        ' slot 0. It gets mark 2 if its area is positive, and mark 1 when both sides reach
        ' yuliaoxianding.
        zuihouypyliao(0).mark = 0
        ' Slots 1 to 7 are written again only when a candidate is accepted. So a call that accepts
        ' nothing reports at most the one leftover in slot 0, and all other slots read as empty.
        zuihouypyliao(1).mark = 0
        zuihouypyliao(2).mark = 0
        zuihouypyliao(3).mark = 0
        zuihouypyliao(4).mark = 0
        zuihouypyliao(5).mark = 0
        zuihouypyliao(6).mark = 0
        zuihouypyliao(7).mark = 0
        ' Both sides are read because VB And does not short-circuit. A region with a side of 0 or
        ' less leaves slot 0 at mark 0, reports no leftover at all, and its size and position
        ' fields are not written here.
        If bancaili.chang > 0 And bancaili.kuan > 0 Then
            zuihouypyliao(0).mark = 2
            zuihouypyliao(0).chang = bancaili.chang
            zuihouypyliao(0).kuan = bancaili.kuan
            zuihouypyliao(0).x = 0
            zuihouypyliao(0).y = 0
        End If
        ' This test runs after the positive-area test and overwrites its mark. Example: with
        ' yuliaoxianding 200, a region of 300 by 150 keeps mark 2, and a region of 300 by 250 gets
        ' mark 1.
        If bancaili.chang >= yuliaoxianding And bancaili.kuan >= yuliaoxianding Then
            zuihouypyliao(0).mark = 1
            zuihouypyliao(0).chang = bancaili.chang
            zuihouypyliao(0).kuan = bancaili.kuan
            zuihouypyliao(0).x = 0
            zuihouypyliao(0).y = 0
        End If
        Dim p As Integer
        Dim bancaishengyu As bl
        Dim zuihoushengfeng, yupeilv As Single
        Dim yi, yipaishu, i, fjm, bancaishijineng, j, m2, zongjineng, t, cntp, shuzhongyuchuli As Integer
        Dim yp As bancai()
        Dim ssh1 As Single
        Dim p1 As Integer
        Dim ssh2 As Single
        Dim zuihoubancailin As bancai
        Dim shu1, cdx As Integer
        Dim cdy, linshiyp, cjzjf, cjzjf0, cjzjf3, cjzjf2, cjzjf4 As Single
        Dim m1, qian As Integer
        Dim ypyp1, ypyp3, ypyp4 As ypbl()
        Dim zuihoutt, tt As Integer
        Dim cjzjf1, yp1, yihu, xuanting, linshijiafeng, zuiahouzuixiao As Single
        Dim ssho As Integer
        Dim jieguo As Single
        Dim shu As Integer
        Dim sheng, langfein0, maxfeng As Single
        ' count is the lower bound of the descending count loops in the single-row and
        ' single-column blocks. Each of those blocks sets it before its loop, so this starting
        ' value of 1 is not what bounds them.
        Dim count As Integer = 1
        shu = 0
        Dim ds As Integer = 0
        Dim yuliao, langfeitong0 As Single
        ' jiguozuihou(yi).biaoji is cleared for indices 0 to zuihouge - 1. When zuihouge is 0 or
        ' below, the loop does not run and nothing is cleared.
        For yi = ds To zuihouge - 1
            jiguozuihou(yi).biaoji = 0
        Next yi
        ' jieguo only changes when a candidate is accepted. So the result is 0 when every
        ' candidate is rejected, when the type loop does not run, or when bolitingzhi is already 0
        ' at the first type.
        jieguo = 0
        Dim ds1 As Integer = 0
        ' Lists are packed from index 0 and end at the first entry whose mark is 0, so only the
        ' used entries are cleared. Setting j past ypcpinY makes Next leave the loop. yipaiend1
        ' starts empty, so a call that accepts nothing returns an empty list.
        For j = ds1 To ypcpinY - 1
            If yipaiend1(j).mark > 0 Then
                yipaiend1(j).mark = 0
            Else
                j = ypcpinY + 1
            End If
        Next j

        ' ReDim without Preserve gives new arrays with every mark 0, so the three lists start
        ' empty on each call. Only yp(1) and yp(2) are used.
        ReDim yp(3)
        ' The three arrays have indices 0 to 5008. The grid writes ypyp1 entries up to linshiyp -
        ' 1. The clearing and copying loops stop at ypcpinY - 1 or at the first entry with mark 0,
        ' whichever comes first.
        ReDim ypyp1(5008)
        ReDim ypyp3(5008)
        ReDim ypyp4(5008)
        ' shuzhongyuchuli starts at 0, so the stored best counts as unrotated in the tie rules
        ' until a rotated candidate has been accepted.
        shuzhongyuchuli = 0
        cjzjf1 = 0
        xuanting = 0
        zuiahouzuixiao = 0
        linshijiafeng = 0
        ' zuihoutt starts at 10000 and takes the mark-1 offcut count tt of each accepted
        ' candidate.
        zuihoutt = 10000
        tt = 0
        ' yp1 holds the largest reusable offcut area of the stored best. Starting it at 0 means
        ' the offcut tie rule can favour a candidate only if it has at least one mark-1 offcut of
        ' positive area.
        yp1 = 0
        yihu = 0
        qian = 0
        ' maxfeng is the plain area ratio of the stored best. Starting it at 0 means the only bar
        ' for the first candidate comes from the piece term of test B and from test A.
        maxfeng = 0
        cjzjf0 = 0
        cjzjf3 = 0
        cjzjf2 = 0
        cjzjf4 = 0
        zuihoushengfeng = 0
        yupeilv = 0
        ' ssho starts at 10000, so with fjm above 0 the first candidate to reach the comparison
        ' scores far above maxfeng 0 and becomes the first best.
        p1 = 10000
        ssho = 10000
        ' fjm is the area each piece fewer is worth, both in ssh1 and in test B.
        fjm = zongjianju
        ' zuihoushu1 to zuihoushu3 start at 0 and are cleared again before the type loop. If no
        ' candidate passes the tests, they stay at 0 when the method returns.
        zuihoushu1 = 0
        zuihoushu2 = 0
        zuihoushu3 = 0
        ' zuihoubancailin is the region being filled. Every ratio local to this call (test B,
        ' ssh1, ssh2) divides by its area, while test A divides by the area of the whole board,
        ' zuihoubancai. Example: a 2000 by 1000 region on a 2440 by 1220 board gives denominators
        ' of 2,000,000 and 2,976,800.
        zuihoubancailin = bancaili

        ' bancaishengyu is set once here and never changes inside the type loop below. Every part
        ' type and layout is tried against the same free region, and the candidates only compete.
        ' Only the winner ends up in yipaiend1, zuihouypyliao and jieguo.
        bancaishengyu.chang = zuihoubancailin.chang '剩余板材尺寸
        bancaishengyu.kuan = zuihoubancailin.kuan '剩余板材尺寸
        ' bancaishengyu.x and y are stored, but every strip and part position below is measured
        ' from 0, so those are offsets within the region.
        bancaishengyu.x = zuihoubancailin.x '剩余板材开始坐标
        bancaishengyu.y = zuihoubancailin.y

        zongjineng = 0
        bancaishijineng = 0
        zuihoushu1 = 0
        zuihoushu2 = 0
        zuihoushu3 = 0
        '主循环1
        For i = zuihoukaishi To cplei - 1

            ' When bolitingzhi is 0 the scan ends at once and the best layout found so far is
            ' returned.
            If bolitingzhi = 0 Then
                ' Button1_Click sets bolitingzhi to 0 along with the cancel request, so pressing
                ' that button ends this scan. This method tests the flag only here, at the top of
                ' each type. Once a type's blocks have begun, they all run to the end within this
                ' method.
                Exit For
            End If

            ' These are scratch slots for the candidate being built; zuihouypyliao keeps the slots
            ' of the best.
            For j = 0 To 7
                zuihouypyliaolin(j).mark = 0
            Next j

            ' qian stays 0 in this method, so this only requires a region of positive size. It
            ' also keeps the divisions by the region area away from zero.
            If bancaishengyu.chang > qian And bancaishengyu.kuan > 0 Then
                p = 0
                ' All four layouts of block 1 share this one guard. It compares the region's chang
                ' with the part's unrotated chang, even for the turned layouts 2 and 3.
                If bancaishengyu.chang >= cpin(i).chang Then ' 零件放置方法1
                    linshiyp = 0
                    ' m1 picks the layout. Layouts 0 and 1 keep the part unrotated and layouts 2
                    ' and 3 turn it. The two layouts in each pair use the same grid and differ
                    ' only in where the strips are cut.
                    For m1 = 0 To 3

                        ' linshiyp is reset for every layout. A layout whose grid test fails, or a
                        ' turned layout when rotation is not allowed, keeps 0 and is skipped by
                        ' the feasibility test below.
                        linshiyp = 0
                        If m1 <= 1 Then
                            ' Adding jufeng to the free size allows for no kerf after the last
                            ' part. Example: width 1000, part width 300 and kerf 4 give
                            ' Int(1004/304) = 3 columns, using 3*304 - 4 = 908.
                            cdx = Int((bancaishengyu.kuan + jufeng) / (cpin(i).kuan + jufeng))
                            ' Rows along chang follow the same rule: length 2000, part length 500
                            ' and kerf 4 give Int(2004/504) = 3 rows.
                            cdy = Int((bancaishengyu.chang + jufeng) / (cpin(i).chang + jufeng))
                            linshiyp = 0
                            ' The grid is tried only with at least 2 columns, at least 2 rows, and
                            ' demand for at least two rows of cdx. That keeps cdy at 2 or more
                            ' after the cap below.
                            If cpin(i).shu >= cdx * 2 And cdy > 1 And cdx > 1 Then

                                ' Example: 3 columns and 3 rows give 9 parts. With a demand of 20
                                ' the cap below leaves all 9 in place.
                                linshiyp = cdx * cdy
                                ' Above demand the grid is cut back to whole rows of cdx. Example:
                                ' a 3 by 3 grid with demand 7 gives cdy = Int(7/3) = 2, so 6
                                ' parts.
                                If linshiyp > cpin(i).shu Then
                                    cdy = Int(cpin(i).shu / cdx)
                                    linshiyp = cdy * cdx
                                End If

                            End If
                        ElseIf m1 > 1 And xuanzhuanflag = 0 And cpin(i).yesno = "False" And banyuxuanzhanflag = "False" Then
                            ' Layouts 2 and 3 turn the part 90 degrees. They run only when
                            ' xuanzhuanflag is 0 and both cpin(i).yesno and banyuxuanzhanflag hold
                            ' the exact text "False".
                            cdx = Int((bancaishengyu.kuan + jufeng) / (cpin(i).chang + jufeng))
                            cdy = Int((bancaishengyu.chang + jufeng) / (cpin(i).kuan + jufeng))
                            linshiyp = 0
                            If cpin(i).shu >= cdx * 2 And cdy > 1 And cdx > 1 Then

                                linshiyp = cdx * cdy
                                ' Example with that 2 by 6 turned grid: a demand of 20 keeps all
                                ' 12 parts. A demand of 9 gives cdy = Int(9/2) = 4, so 8 parts.
                                If linshiyp > cpin(i).shu Then
                                    cdy = Int(cpin(i).shu / cdx)
                                    linshiyp = cdy * cdx
                                End If

                            End If
                        End If


                        ' A layout that produced no grid (linshiyp 0) is dropped here, before any
                        ' strips are computed or any shared state is touched.
                        If linshiyp > 0 Then ' 判断放置零件是否可行
                            ' linshicpin1 is cleared for all cplei types, not only type i, because
                            ' the recursion results add pieces of any type to it.
                            For j = 0 To cplei - 1
                                linshicpin1(j).shu = 0
                            Next
                            ' shu1 is the count of type i already used. The demand test below sets
                            ' this grid against what is left.
                            shu1 = linshicpin(i).shu
                            ' linshicpin(i).shu counts parts of this type already used, so only
                            ' the rest of the demand is available. The cap above used the full
                            ' demand cpin(i).shu, so a grid that passed it can still be rejected
                            ' here.
                            If (cpin(i).shu - shu1) >= linshiyp Then
                                ' linshicpin1 is this candidate's per-type tally. It is reset for
                                ' every candidate, and the recursion results add to it.
                                linshicpin1(i).shu = linshiyp
                                ' sheng collects the area inside this region that is charged as
                                ' waste for this candidate. It starts at 0 for each candidate, so
                                ' the test B of one layout never sees another layout's waste.
                                sheng = 0
                                ' langfein0 and langfeitong0 start from the totals passed in. Test
                                ' A therefore judges the whole board: the waste and youxian
                                ' already committed, plus this candidate's. They are handed to the
                                ' recursions in that state.
                                langfein0 = zuihoulangfei
                                langfeitong0 = zuihouyouxian4
                                cntp = kuaishulin + linshiyp
                                yp(1).chang = 0
                                yp(1).kuan = 0
                                yp(2).chang = 0
                                yp(2).kuan = 0
                                ' The four layouts share one grid and differ in how the two
                                ' guillotine strips are cut. In layouts 0 and 2, yp(1) is the end
                                ' strip past the grid, only as wide as the grid, and yp(2) is the
                                ' full-length side strip. In layouts 1 and 3, yp(1) is the
                                ' full-width end strip and yp(2) is the side strip, only as long
                                ' as the grid.
                                If m1 = 0 Then
                                    ' Example for layout 0: region 2000 by 1000, part 500 by 300,
                                    ' kerf 4 and a 3 by 3 grid. yp(1) is 488 by 908 at x 1512, and
                                    ' yp(2) is 2000 by 88 at y 912. The gap from 908 to 912 is the
                                    ' kerf.
                                    yp(1).chang = bancaishengyu.chang - (cpin(i).chang + jufeng) * cdy
                                    ' The trailing kerf of the last column is taken off yp(1)'s
                                    ' width, so yp(1) is exactly as wide as the grid. Example: 3 *
                                    ' 304 - 4 = 908.
                                    yp(1).kuan = cdx * (cpin(i).kuan + jufeng) - jufeng
                                    ' yp(1) starts where another row of parts would start, so the
                                    ' kerf after the last row lies between the grid and the strip.
                                    ' Example: 3 * 504 = 1512.
                                    yp(1).x = (cpin(i).chang + jufeng) * cdy
                                    yp(1).y = 0
                                    yp(2).chang = bancaishengyu.chang
                                    ' yp(2)'s width counts a kerf after the last column. Example:
                                    ' 1000 - 3 * 304 = 88, starting at y 912.
                                    yp(2).kuan = bancaishengyu.kuan - cdx * (cpin(i).kuan + jufeng)
                                    yp(2).x = 0
                                    yp(2).y = cdx * (cpin(i).kuan + jufeng)
                                ElseIf m1 = 1 Then
                                    ' Example of layout 1 with the same sizes: yp(1) is 488 by
                                    ' 1000 at x 1512 and yp(2) is 1508 by 88 at y 912. So here the
                                    ' strip past the grid takes the corner that yp(2) takes in
                                    ' layout 0.
                                    yp(1).chang = bancaishengyu.chang - (cpin(i).chang + jufeng) * cdy
                                    yp(1).kuan = bancaishengyu.kuan
                                    yp(1).x = (cpin(i).chang + jufeng) * cdy
                                    yp(1).y = 0
                                    ' Here yp(2) is only as long as the grid, so the trailing kerf
                                    ' of the last row is taken off.
                                    yp(2).chang = (cpin(i).chang + jufeng) * cdy - jufeng
                                    yp(2).kuan = bancaishengyu.kuan - cdx * (cpin(i).kuan + jufeng)
                                    yp(2).x = 0
                                    yp(2).y = cdx * (cpin(i).kuan + jufeng)
                                ElseIf m1 = 2 Then
                                    ' Layouts 2 and 3 repeat 0 and 1 with the part's chang and
                                    ' kuan swapped.
                                    yp(1).chang = bancaishengyu.chang - (cpin(i).kuan + jufeng) * cdy
                                    yp(1).kuan = cdx * (cpin(i).chang + jufeng) - jufeng
                                    yp(1).x = (cpin(i).kuan + jufeng) * cdy
                                    yp(1).y = 0
                                    yp(2).chang = bancaishengyu.chang
                                    yp(2).kuan = bancaishengyu.kuan - cdx * (cpin(i).chang + jufeng)
                                    yp(2).x = 0
                                    yp(2).y = cdx * (cpin(i).chang + jufeng)
                                ElseIf m1 = 3 Then
                                    ' Example of layout 3 with the same sizes: yp(1) is 176 by
                                    ' 1200 at x 1824, and yp(2) is 6 * 304 - 4 = 1820 by 192 at y
                                    ' 1008.
                                    yp(1).chang = bancaishengyu.chang - (cpin(i).kuan + jufeng) * cdy
                                    yp(1).kuan = bancaishengyu.kuan
                                    yp(1).x = (cpin(i).kuan + jufeng) * cdy
                                    yp(1).y = 0
                                    yp(2).chang = (cpin(i).kuan + jufeng) * cdy - jufeng
                                    yp(2).kuan = bancaishengyu.kuan - cdx * (cpin(i).chang + jufeng)
                                    yp(2).x = 0
                                    yp(2).y = cdx * (cpin(i).chang + jufeng)
                                End If
                                ' With shoudongflag set, a candidate is dropped when any side of
                                ' either strip lies between shoudongmin and shoudongmax inclusive.
                                ' A strip side of 0 counts as outside the range only when
                                ' shoudongmin is above 0.
                                If shoudongflag = 0 Or (((yp(1).chang < shoudongmin Or yp(1).chang > shoudongmax) And (yp(1).kuan < shoudongmin Or yp(1).kuan > shoudongmax)) And ((yp(2).chang < shoudongmin Or yp(2).chang > shoudongmax) And (yp(2).kuan < shoudongmin Or yp(2).kuan > shoudongmax))) Then
                                    ' The scratch slots are cleared again for each candidate that
                                    ' gets this far. An earlier layout of the same type may have
                                    ' filled them with its own strips and recursion leftovers.
                                    zuihouypyliaolin(0).mark = 0
                                    zuihouypyliaolin(1).mark = 0
                                    zuihouypyliaolin(2).mark = 0
                                    zuihouypyliaolin(3).mark = 0
                                    zuihouypyliaolin(4).mark = 0
                                    zuihouypyliaolin(5).mark = 0
                                    zuihouypyliaolin(6).mark = 0
                                    zuihouypyliaolin(7).mark = 0
                                    ' Slots 0 to 3 hold the leftovers of yp(1), and slots 4 to 7
                                    ' those of yp(2). Mark 2 is a leftover with positive area.
                                    ' Mark 1, set below when both sides reach yuliaoxianding,
                                    ' replaces it and counts as a reusable offcut.
                                    If yp(1).chang > 0 And yp(1).kuan > 0 Then
                                        ' Example with yuliaoxianding 200 and the layout 0 strips:
                                        ' yp(1), 488 by 908, ends up as mark 1 in slot 0. yp(2),
                                        ' 2000 by 88, stays mark 2 in slot 4.
                                        zuihouypyliaolin(0).mark = 2
                                        zuihouypyliaolin(0).chang = yp(1).chang
                                        zuihouypyliaolin(0).kuan = yp(1).kuan
                                        zuihouypyliaolin(0).x = yp(1).x
                                        zuihouypyliaolin(0).y = yp(1).y
                                    End If
                                    If yp(2).chang > 0 And yp(2).kuan > 0 Then
                                        zuihouypyliaolin(4).mark = 2
                                        zuihouypyliaolin(4).chang = yp(2).chang
                                        zuihouypyliaolin(4).kuan = yp(2).kuan
                                        zuihouypyliaolin(4).x = yp(2).x
                                        zuihouypyliaolin(4).y = yp(2).y
                                    End If
                                    If yp(1).chang >= yuliaoxianding And yp(1).kuan >= yuliaoxianding Then
                                        zuihouypyliaolin(0).mark = 1
                                        zuihouypyliaolin(0).chang = yp(1).chang
                                        zuihouypyliaolin(0).kuan = yp(1).kuan
                                        zuihouypyliaolin(0).x = yp(1).x
                                        zuihouypyliaolin(0).y = yp(1).y
                                    End If
                                    If yp(2).chang >= yuliaoxianding And yp(2).kuan >= yuliaoxianding Then
                                        zuihouypyliaolin(4).mark = 1
                                        zuihouypyliaolin(4).chang = yp(2).chang
                                        zuihouypyliaolin(4).kuan = yp(2).kuan
                                        zuihouypyliaolin(4).x = yp(2).x
                                        zuihouypyliaolin(4).y = yp(2).y
                                    End If

                                    langfeizuihou = langfei1 + langfei2 + langfei3
                                    t = 0
                                    ' t counts the candidate's pieces. It starts with the grid
                                    ' parts, and each entry the recursions return adds one.
                                    t = linshiyp
                                    ' A strip with either side below zuixiaobanchang is not filled
                                    ' further, and its whole area counts as waste in sheng.
                                    If yp(1).chang < zuixiaobanchang Or yp(1).kuan < zuixiaobanchang Then
                                        sheng = yp(1).chang * yp(1).kuan
                                    End If
                                    If yp(2).chang < zuixiaobanchang Or yp(2).kuan < zuixiaobanchang Then
                                        sheng += yp(2).chang * yp(2).kuan
                                    End If
                                    ' Each directly placed part adds youxian(i). Example: 9 parts
                                    ' with youxian(i) 0.002 add 0.018 to the total that test A
                                    ' compares.
                                    langfeitong0 = langfeitong0 + linshiyp * youxian(i)
                                    langfein0 = langfein0 + sheng
                                    ' This is the pruning test. VB And binds tighter than Or, so
                                    ' it reads (A And B) Or moushiflag = 1, and moushiflag = 1
                                    ' lets every candidate through. A compares the board-wide use
                                    ' after this waste, plus the youxian total, with
                                    ' zuihoumaxliyonglv plus zuihouyouxian2. B is the ssh1 this
                                    ' candidate would score if every area not yet counted in sheng
                                    ' were filled with only t pieces. The recursion can only raise
                                    ' t, so with fjm at 0 or above, a candidate failing B cannot
                                    ' beat maxfeng. These And operators do not short-circuit, so
                                    ' every part is always evaluated.
                                    If 1 - (langfein0 / (zuihoubancai.chang * zuihoubancai.kuan)) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - (((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan)) + jiashanghenxiao >= maxfeng Or moushiflag = 1 Then
                                        ' The area parts are zeroed for each candidate that
                                        ' passes, so the sum formed later covers this candidate
                                        ' alone.
                                        cjzjf0 = 0
                                        cjzjf3 = 0
                                        cjzjf4 = 0
                                        ' ypyp1 is cleared up to its first empty entry before the
                                        ' grid is written. Example: after a candidate with 9
                                        ' entries, a 6-part grid leaves entries 6 to 8 at mark 0,
                                        ' so the list ends after 6.
                                        For j = 0 To ypcpinY - 1
                                            If ypyp1(j).mark > 0 Then
                                                ypyp1(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next

                                        ' yipaiend1(ypcpinY + 4) lies past the range the list
                                        ' loops walk, so its mark can hold a count without ending
                                        ' the list.
                                        yipaiend1(ypcpinY + 4).mark = 0
                                        ' zuihoushu1 and zuihoushu1biao record the count and type
                                        ' of the parts placed directly. The zuihoushu2 to
                                        ' zuihoushu23 fields and their biao fields take the values
                                        ' from the yp(1) recursion.
                                        zuihoushu1 = linshiyp
                                        ' These fields are written for every candidate that passes
                                        ' the test, not only for the one that is accepted. After
                                        ' the scan they describe the last candidate that got this
                                        ' far.
                                        zuihoushu1biao = i
                                        ' The count was just reset to 0, so it reads 1 after each
                                        ' candidate that reaches this point.
                                        yipaiend1(ypcpinY + 4).mark = yipaiend1(ypcpinY + 4).mark + 1
                                        ' Example with cdy 3, part 500 by 300 and kerf 4: column j
                                        ' 1, row m2 2 is entry 5, at x 2 * 504 = 1008 and y 1 *
                                        ' 304 = 304.
                                        For j = 0 To cdx - 1
                                            For m2 = 0 To cdy - 1          'x第一个零件类位置坐标
                                                ' Entries are numbered column by column as j * cdy +
                                                ' m2, so the first linshiyp entries are exactly the
                                                ' grid, and the sum below covers them. mark is the
                                                ' type index plus 1, leaving 0 free as the end
                                                ' marker. flag 1 marks a turned part.
                                                ypyp1(j * cdy + m2).mark = i + 1
                                                If m1 <= 1 Then
                                                    ' x steps along chang and y along kuan; the rotated
                                                    ' layouts step by the swapped sizes.
                                                    ypyp1(j * cdy + m2).x = (cpin(i).chang + jufeng) * m2
                                                    ypyp1(j * cdy + m2).y = (cpin(i).kuan + jufeng) * j
                                                    ypyp1(j * cdy + m2).flag = 0
                                                Else
                                                    ypyp1(j * cdy + m2).x = (cpin(i).kuan + jufeng) * m2
                                                    ypyp1(j * cdy + m2).y = (cpin(i).chang + jufeng) * j
                                                    ypyp1(j * cdy + m2).flag = 1

                                                End If

                                            Next m2
                                        Next j
                                        ' All the grid entries are of type i, so this sum equals
                                        ' linshiyp * chang * kuan. Example: 9 parts of 500 by 300
                                        ' give 1,350,000.
                                        For j = 0 To linshiyp - 1
                                            ' The area uses the part's own chang * kuan, which is
                                            ' the same whether it is turned or not.
                                            cjzjf3 = cjzjf3 + cpin(ypyp1(j).mark - 1).chang * cpin(ypyp1(j).mark - 1).kuan
                                        Next j


                                        ' ypyp3 is cleared even when yp(1) is not recursed into,
                                        ' so the yp(1) parts of an earlier candidate are never
                                        ' copied into yipaiend1.
                                        For j = 0 To ypcpinY - 1
                                            If ypyp3(j).mark > 0 Then
                                                ypyp3(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        ' These are reset so that a candidate whose yp(1) is not
                                        ' recursed into reports zero for the sub-layout fields.
                                        zuihoushu2 = 0
                                        zuihoushu2biao = 0
                                        zuihoushu21 = 0
                                        zuihoushu21biao = 0
                                        zuihoushu22 = 0
                                        zuihoushu22biao = 0
                                        zuihoushu23 = 0
                                        zuihoushu23biao = 0
                                        ' yuliao is cleared for each candidate. If yp(1) is large
                                        ' enough on both sides but smaller in area than the
                                        ' mdcpinyong entry, the recursion is skipped, yuliao stays
                                        ' 0, and the whole strip is charged as waste further down.
                                        yuliao = 0
                                        ' Only a strip that is at least zuixiaobanchang on both
                                        ' sides, and no smaller in area than the last entry of
                                        ' mdcpinyong, is sent to the recursion.
                                        If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang And (yp(1).chang * yp(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                            ' The same shared fields (zuihou1ypyliao, zuihoushu4
                                            ' to zuihoushu7, yipaiend2) are read again after the
                                            ' call for yp(2). So everything this call leaves there
                                            ' is copied out before that call is made.
                                            yuliao = zuihou1(yp(1), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                            cjzjf4 = cjzjf4 + yuliao

                                            ' The recursion's four leftover slots replace the
                                            ' single yp(1) entry set above. Slots 0 to 3 now
                                            ' describe what remains inside yp(1) after it is
                                            ' filled.
                                            zuihouypyliaolin(0) = zuihou1ypyliao(0)
                                            zuihouypyliaolin(1) = zuihou1ypyliao(1)
                                            zuihouypyliaolin(2) = zuihou1ypyliao(2)
                                            zuihouypyliaolin(3) = zuihou1ypyliao(3)

                                            zuihoushu2 = zuihoushu4
                                            zuihoushu2biao = zuihoushu4biao
                                            zuihoushu21 = zuihoushu5
                                            zuihoushu21biao = zuihoushu5biao
                                            zuihoushu22 = zuihoushu6
                                            zuihoushu22biao = zuihoushu6biao
                                            zuihoushu23 = zuihoushu7
                                            zuihoushu23biao = zuihoushu7biao

                                            ' yipaiend2 is a packed list ended by its first mark
                                            ' 0. Each entry adds one to the piece count t, one to
                                            ' its type's tally, and that type's youxian to
                                            ' langfeitong0.
                                            For j = 0 To ypcpinY - 1
                                                ' Each returned mark is a type index plus 1.
                                                ' Example: entries with marks 2, 2 and 5 add 3 to t,
                                                ' 2 to linshicpin1(1).shu and 1 to
                                                ' linshicpin1(4).shu.
                                                If yipaiend2(j).mark > 0 Then
                                                    t = t + 1
                                                    ypyp3(j) = yipaiend2(j)
                                                    linshicpin1(ypyp3(j).mark - 1).shu = linshicpin1(ypyp3(j).mark - 1).shu + 1
                                                    langfeitong0 = langfeitong0 + youxian(ypyp3(j).mark - 1)
                                                Else
                                                    j = ypcpinY + 1

                                                End If

                                            Next j

                                        End If

                                        ' ypyp4 is cleared even when yp(2) is not recursed into,
                                        ' for the same reason as ypyp3.
                                        For j = 0 To ypcpinY - 1
                                            If ypyp4(j).mark > 0 Then
                                                ypyp4(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        ' The area of yp(1) that its recursion did not fill is
                                        ' charged as waste before yp(2) is considered. A strip
                                        ' too small for it is already counted in sheng.
                                        If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang Then
                                            ' Example: yp(1) of 488 by 908 is 443,104. With yuliao
                                            ' 300,000, 143,104 is added both to the board waste
                                            ' and to this candidate's sheng before test B runs
                                            ' again.
                                            langfein0 = langfein0 + yp(1).chang * yp(1).kuan - yuliao
                                            sheng = sheng + yp(1).chang * yp(1).kuan - yuliao
                                        End If

                                        ' These are the same two tests, rerun with the unfilled
                                        ' part of yp(1) now counted as waste. AndAlso means yp(2)
                                        ' is only sent to the recursion when they pass, and it
                                        ' gets the same size check as yp(1).
                                        If (1 - langfein0 / (zuihoubancai.chang * zuihoubancai.kuan) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - ((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan) + jiashanghenxiao >= maxfeng Or moushiflag = 1) AndAlso (yp(2).chang >= zuixiaobanchang And yp(2).kuan >= zuixiaobanchang And yp(2).chang * yp(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                            ' The yp(2) call gets langfein0 and langfeitong0 as
                                            ' they now stand. Its tests therefore see the grid,
                                            ' the parts placed in yp(1) and the unfilled rest of
                                            ' yp(1).
                                            cjzjf4 = cjzjf4 + zuihou1(yp(2), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)

                                            ' The second call has just rewritten zuihou1ypyliao.
                                            ' Its slots 0 to 3 are now yp(2)'s leftovers and go to
                                            ' slots 4 to 7, next to yp(1)'s, which were copied
                                            ' earlier.
                                            zuihouypyliaolin(4) = zuihou1ypyliao(0)
                                            zuihouypyliaolin(5) = zuihou1ypyliao(1)
                                            zuihouypyliaolin(6) = zuihou1ypyliao(2)
                                            zuihouypyliaolin(7) = zuihou1ypyliao(3)

                                            For j = 0 To ypcpinY - 1
                                                ' langfeitong0 is not read again for this candidate,
                                                ' so this loop updates only t and the per-type
                                                ' tally.
                                                If yipaiend2(j).mark > 0 Then
                                                    t = t + 1
                                                    ypyp4(j) = yipaiend2(j)
                                                    linshicpin1(ypyp4(j).mark - 1).shu = linshicpin1(ypyp4(j).mark - 1).shu + 1
                                                Else
                                                    j = ypcpinY + 1

                                                End If

                                            Next j


                                        End If

                                        ' cjzjf is the candidate's total part area: the directly
                                        ' placed parts (cjzjf3) plus what the recursions placed
                                        ' (cjzjf4). cjzjf0 and cjzjf2 stay 0 in this method.
                                        cjzjf = cjzjf0 + cjzjf3 + cjzjf2 + cjzjf4
                                        ' ssh2 is the plain area ratio. When the candidate wins it
                                        ' becomes maxfeng, so later candidates add only their own
                                        ' piece term against it.
                                        ssh2 = cjzjf / (zuihoubancailin.chang * zuihoubancailin.kuan)
                                        ' ssh1 is the score that picks the best layout. It is the
                                        ' placed area plus fjm for every piece fewer than the
                                        ' current best (ssho), over the region area. Example: area
                                        ' 2,000,000, fjm 1000, ssho 8, t 6 and cjzjf 1,200,000
                                        ' give (2*1000 + 1,200,000)/2,000,000 = 0.601. maxfeng
                                        ' keeps only the plain ratio ssh2 of the best. So a layout
                                        ' with more pieces must gain fjm of area per extra piece
                                        ' to win, and one with the same area and fewer pieces
                                        ' wins.
                                        ssh1 = (((ssho - t) * fjm + cjzjf) / (zuihoubancailin.chang * zuihoubancailin.kuan))
                                        xuanting = 0
                                        yihu = 0
                                        tt = 0
                                        ' Over the 8 slots, xuanting is the total area of the
                                        ' mark-1 offcuts, yihu the largest of them, and tt their
                                        ' count. Of these, only yihu affects the choice below.
                                        For j = 0 To 7
                                            ' Only mark-1 slots count here; mark-2 leftovers,
                                            ' smaller than yuliaoxianding, are skipped. Example:
                                            ' offcuts of 400,000 and 150,000 give yihu 400,000,
                                            ' xuanting 550,000 and tt 2.
                                            If zuihouypyliaolin(j).mark = 1 Then
                                                If zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan > yihu Then
                                                    yihu = zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                                End If
                                                xuanting = xuanting + zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                                tt = tt + 1
                                            End If
                                        Next j
                                        linshijiafeng = xuanting / (zuihoubancailin.chang * zuihoubancailin.kuan) / 2
                                        If moushiflag = 0 Then
                                            linshijiafeng = 0
                                            zuiahouzuixiao = 0
                                        End If
                                        linshijiafeng = 0
                                        zuiahouzuixiao = 0

                                        ' linshijiafeng and zuiahouzuixiao are both 0 here, so
                                        ' this compares ssh1 with maxfeng. A tie means exact
                                        ' Single equality. A tie goes to this candidate when it is
                                        ' rotated (m1 above 1), zonghongflag is 1 and the stored
                                        ' best is not rotated. It also goes to this candidate when
                                        ' its largest reusable offcut (yihu) is bigger than the
                                        ' best's (yp1).
                                        If (ssh1 + linshijiafeng > maxfeng + zuiahouzuixiao) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And m1 > 1 And zonghongflag = 1 And shuzhongyuchuli = 0) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And yihu > yp1) Then

                                            ' shuzhongyuchuli records whether the stored best came
                                            ' from a rotated placement; the tie rules of later
                                            ' candidates read it.
                                            If m1 > 1 Then
                                                shuzhongyuchuli = 1
                                            Else

                                                shuzhongyuchuli = 0

                                            End If

                                            zuiahouzuixiao = linshijiafeng
                                            ' ssho now holds this layout's piece count, which the
                                            ' piece term of every later candidate is measured
                                            ' against.
                                            ssho = t

                                            ' yp1 takes the winner's largest offcut. This is the
                                            ' value the offcut tie rule of later candidates
                                            ' compares with.
                                            cjzjf1 = xuanting
                                            yp1 = yihu
                                            zuihoutt = tt
                                            For j = 0 To 7
                                                ' All 8 slots of the winner are copied, including
                                                ' those at mark 0, so no slot from an earlier best
                                                ' survives in zuihouypyliao.
                                                zuihouypyliao(j) = zuihouypyliaolin(j)
                                            Next
                                            ' shengyukuai gets the winner's piece count: the
                                            ' directly placed parts plus every entry the
                                            ' recursions returned.
                                            shengyukuai = ssho
                                            maxfeng = ssh2
                                            ' jieguo is the part area of the best layout and is
                                            ' what the method returns; it stays 0 when no
                                            ' candidate is accepted.
                                            jieguo = cjzjf
                                            ' yipaiend1 is cleared before the new best is copied
                                            ' in. That way, when the new list is shorter than the
                                            ' old one, the entry after it has mark 0 and ends the
                                            ' list.
                                            For j = 0 To ypcpinY - 1
                                                If yipaiend1(j).mark > 0 Then
                                                    yipaiend1(j).mark = 0
                                                Else
                                                    j = ypcpinY + 1
                                                End If
                                            Next
                                            ' yipaiend1 becomes the grid parts (ypyp1), then the
                                            ' yp(1) parts (ypyp3), then the yp(2) parts (ypyp4),
                                            ' end to end. After this loop yipaishu is the number of
                                            ' entries in ypyp1. Each later loop adds its own
                                            ' count, taken from j at its first empty entry.
                                            yipaishu = 0
                                            For j = 0 To ypcpinY - 1
                                                If ypyp1(j).mark > 0 Then
                                                    yipaiend1(j) = ypyp1(j)
                                                Else
                                                    yipaishu = j
                                                    j = ypcpinY + 1

                                                End If
                                            Next

                                            ' Example: 6 grid entries, 4 from yp(1) and 3 from
                                            ' yp(2) fill yipaiend1 entries 0 to 5, 6 to 9 and 10
                                            ' to 12, and yipaishu ends at 13. An empty ypyp3 stops
                                            ' at j 0 and adds nothing.
                                            For j = 0 To ypcpinY - 1
                                                If ypyp3(j).mark > 0 Then
                                                    yipaiend1(j + yipaishu) = ypyp3(j)
                                                Else
                                                    yipaishu = yipaishu + j
                                                    j = ypcpinY + 1
                                                End If
                                            Next
                                            For j = 0 To ypcpinY - 1
                                                If ypyp4(j).mark > 0 Then
                                                    yipaiend1(j + yipaishu) = ypyp4(j)
                                                Else
                                                    yipaishu = yipaishu + j
                                                    j = ypcpinY + 1
                                                End If
                                            Next

                                        End If
                                    End If
                                End If

                            End If
                        End If
                    Next
                End If
            End If

            ' Block 2 places a single unrotated column: one part length deep along chang, with m1
            ' parts stacked across kuan.
            If bancaishengyu.chang > qian And bancaishengyu.kuan > 0 Then
                p = 0
                ' cdx counts parts across kuan. Example: kuan 1000, part kuan 300 and kerf 4 give
                ' Int(1004/304) = 3.
                cdx = Int((bancaishengyu.kuan + jufeng) / (cpin(i).kuan + jufeng))
                ' The column is one part length deep, so a region shorter than the part's chang
                ' skips block 2 for this type.
                If bancaishengyu.chang >= cpin(i).chang Then ' 零件放置方法1
                    ' The cap uses the full demand, and the demand still left is checked inside
                    ' the loop. Example: cdx 3 with a demand of 2 becomes 2.
                    If cdx > cpin(i).shu Then
                        cdx = cpin(i).shu
                    End If
                    ' Only the zuihoushuliang + 1 largest counts are tried; for example, cdx 5
                    ' with zuihoushuliang 2 tries 5, 4 and 3. When cdx is at most zuihoushuliang,
                    ' every count down to 1 is tried. When cdx is 0, the loop runs from 0 to 1
                    ' with Step -1 and does nothing.
                    If cdx > zuihoushuliang Then
                        count = cdx - zuihoushuliang
                    Else
                        count = 1
                    End If
                    ' Counts are tried from largest to smallest. A smaller count replaces the
                    ' stored best only when it scores strictly higher or wins one of the tie
                    ' rules.
                    For m1 = cdx To count Step -1
                        For j = 0 To cplei - 1
                            linshicpin1(j).shu = 0
                        Next
                        shu1 = linshicpin(i).shu
                        ' Example: a demand of 5 with 3 already used leaves 2. Count 3 is skipped
                        ' and count 2 goes on.
                        If (cpin(i).shu - shu1) >= m1 Then
                            ' The tally for type i starts at this column's count. The recursion
                            ' results add to it below.
                            linshicpin1(i).shu = m1
                            sheng = 0
                            langfein0 = zuihoulangfei
                            langfeitong0 = zuihouyouxian4
                            cntp = kuaishulin + m1
                            ' Example: region 2000 by 1000, part 500 by 300, kerf 4 and m1 3.
                            ' yp(1) is 1496 by 908 at x 504, and yp(2) is 2000 by 88 at y 912.
                            yp(1).chang = bancaishengyu.chang - cpin(i).chang - jufeng
                            yp(1).kuan = m1 * (cpin(i).kuan + jufeng) - jufeng
                            yp(1).x = cpin(i).chang + jufeng
                            yp(1).y = 0
                            yp(2).chang = bancaishengyu.chang
                            yp(2).kuan = bancaishengyu.kuan - m1 * (cpin(i).kuan + jufeng)
                            yp(2).x = 0
                            yp(2).y = m1 * (cpin(i).kuan + jufeng)
                            ' Example: with shoudongmin 50 and shoudongmax 100, the strips 1496 by
                            ' 908 and 2000 by 88 are dropped when shoudongflag is set, because 88
                            ' lies in the range.
                            If shoudongflag = 0 Or (((yp(1).chang < shoudongmin Or yp(1).chang > shoudongmax) And (yp(1).kuan < shoudongmin Or yp(1).kuan > shoudongmax)) And ((yp(2).chang < shoudongmin Or yp(2).chang > shoudongmax) And (yp(2).kuan < shoudongmin Or yp(2).kuan > shoudongmax))) Then
                                zuihouypyliaolin(0).mark = 0
                                zuihouypyliaolin(1).mark = 0
                                zuihouypyliaolin(2).mark = 0
                                zuihouypyliaolin(3).mark = 0
                                zuihouypyliaolin(4).mark = 0
                                zuihouypyliaolin(5).mark = 0
                                zuihouypyliaolin(6).mark = 0
                                zuihouypyliaolin(7).mark = 0
                                If yp(1).chang > 0 And yp(1).kuan > 0 Then
                                    zuihouypyliaolin(0).mark = 2
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang > 0 And yp(2).kuan > 0 Then
                                    zuihouypyliaolin(4).mark = 2
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                If yp(1).chang >= yuliaoxianding And yp(1).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(0).mark = 1
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang >= yuliaoxianding And yp(2).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(4).mark = 1
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                langfeizuihou = langfei1 + langfei2 + langfei3
                                t = 0
                                ' t starts at the column's part count, and the recursion entries
                                ' add to it below.
                                t = m1
                                ' Example: with zuixiaobanchang 100, yp(2) of 2000 by 88 puts
                                ' 176,000 into sheng, and yp(1) of 1496 by 908 stays eligible for
                                ' the recursion.
                                If yp(1).chang < zuixiaobanchang Or yp(1).kuan < zuixiaobanchang Then
                                    sheng = yp(1).chang * yp(1).kuan
                                End If
                                If yp(2).chang < zuixiaobanchang Or yp(2).kuan < zuixiaobanchang Then
                                    sheng += yp(2).chang * yp(2).kuan
                                End If
                                ' Example: m1 3 with youxian(i) 0.002 adds 0.006 to langfeitong0.
                                langfeitong0 = langfeitong0 + m1 * youxian(i)
                                langfein0 = langfein0 + sheng
                                ' Example for the first candidate of a call: ssho 10000, fjm 1000,
                                ' t 3, sheng 176,000 and a region of 2,000,000. B is 1 -
                                ' (-9,997,000 + 176,000)/2,000,000 = 5.9105, far above maxfeng 0.
                                If 1 - (langfein0 / (zuihoubancai.chang * zuihoubancai.kuan)) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - (((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan)) + jiashanghenxiao >= maxfeng Or moushiflag = 1 Then

                                    ' The area parts are zeroed only for a candidate that passes
                                    ' the test, so they never mix two candidates.
                                    cjzjf0 = 0
                                    cjzjf3 = 0
                                    cjzjf4 = 0

                                    ' This block writes only m2 entries. Clearing the longer grid
                                    ' of an earlier candidate keeps those entries out of the list.
                                    For j = 0 To ypcpinY - 1
                                        If ypyp1(j).mark > 0 Then
                                            ypyp1(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next

                                    ' The count at yipaiend1(ypcpinY + 4) restarts at 0 and reads
                                    ' 1 once the column is written.
                                    yipaiend1(ypcpinY + 4).mark = 0
                                    m2 = m1
                                    ' The demand test above already ensures cpin(i).shu - shu1 >=
                                    ' m1, so m2 equals m1 here.
                                    If (cpin(i).shu - shu1) < m2 Then
                                        m2 = cpin(i).shu - shu1
                                    End If
                                    ' zuihoushu1 records this column's part count, and
                                    ' zuihoushu1biao its type.
                                    zuihoushu1 = m2
                                    zuihoushu1biao = i
                                    ' m1 is at least 1 throughout this loop, and m2 equals m1, so
                                    ' the column entries are always written here.
                                    If m2 > 0 Then
                                        yipaiend1(ypcpinY + 4).mark = yipaiend1(ypcpinY + 4).mark + 1
                                        ' The parts sit at x 0, stepping by kuan + jufeng in y.
                                        For j = 0 To m2 - 1
                                            ypyp1(j).mark = i + 1
                                            ypyp1(j).x = 0
                                            ' Example with part kuan 300 and kerf 4: entry 2 sits
                                            ' at x 0, y 608.
                                            ypyp1(j).y = (cpin(i).kuan + jufeng) * j   'x第一个零件类位置坐标
                                            ypyp1(j).flag = 0
                                        Next j
                                    End If

                                    ' Example: 3 parts of 500 by 300 give cjzjf3 = 450,000.
                                    For j = 0 To m2 - 1
                                        cjzjf3 = cjzjf3 + cpin(ypyp1(j).mark - 1).chang * cpin(ypyp1(j).mark - 1).kuan
                                    Next j
                                    ' ypyp3 is cleared for the column, just as for the grid, so a
                                    ' skipped recursion leaves no stale yp(1) entries.
                                    For j = 0 To ypcpinY - 1
                                        If ypyp3(j).mark > 0 Then
                                            ypyp3(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next

                                    zuihoushu2 = 0
                                    zuihoushu2biao = 0
                                    zuihoushu21 = 0
                                    zuihoushu21biao = 0
                                    zuihoushu22 = 0
                                    zuihoushu22biao = 0
                                    zuihoushu23 = 0
                                    zuihoushu23biao = 0
                                    yuliao = 0
                                    ' Example: yp(1) of 1496 by 908 is 1,358,368. With
                                    ' zuixiaobanchang 100 it passes the side test, and it goes to
                                    ' the recursion if that area is at least the last mdcpinyong
                                    ' entry's.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang And (yp(1).chang * yp(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        yuliao = zuihou1(yp(1), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        cjzjf4 = cjzjf4 + yuliao
                                        zuihouypyliaolin(0) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(1) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(2) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(3) = zuihou1ypyliao(3)
                                        zuihoushu2 = zuihoushu4
                                        zuihoushu2biao = zuihoushu4biao
                                        zuihoushu21 = zuihoushu5
                                        zuihoushu21biao = zuihoushu5biao
                                        zuihoushu22 = zuihoushu6
                                        zuihoushu22biao = zuihoushu6biao
                                        zuihoushu23 = zuihoushu7
                                        zuihoushu23biao = zuihoushu7biao
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp3(j) = yipaiend2(j)
                                                linshicpin1(ypyp3(j).mark - 1).shu = linshicpin1(ypyp3(j).mark - 1).shu + 1
                                                langfeitong0 = langfeitong0 + youxian(ypyp3(j).mark - 1)
                                            Else
                                                j = ypcpinY + 1

                                            End If

                                        Next j

                                    End If

                                    For j = 0 To ypcpinY - 1
                                        If ypyp4(j).mark > 0 Then
                                            ypyp4(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    ' Example: yp(1) of 1,358,368 with yuliao 1,200,000 adds
                                    ' 158,368 to langfein0 and to sheng.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang Then
                                        langfein0 = langfein0 + yp(1).chang * yp(1).kuan - yuliao
                                        sheng = sheng + yp(1).chang * yp(1).kuan - yuliao
                                    End If

                                    ' The tests run again with yp(1)'s unfilled area counted. A
                                    ' column that now fails still gets scored below, without parts
                                    ' from yp(2).
                                    If (1 - langfein0 / (zuihoubancai.chang * zuihoubancai.kuan) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - ((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan) + jiashanghenxiao >= maxfeng Or moushiflag = 1) AndAlso (yp(2).chang >= zuixiaobanchang And yp(2).kuan >= zuixiaobanchang And yp(2).chang * yp(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        cjzjf4 = cjzjf4 + zuihou1(yp(2), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        zuihouypyliaolin(4) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(5) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(6) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(7) = zuihou1ypyliao(3)
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp4(j) = yipaiend2(j)
                                                linshicpin1(ypyp4(j).mark - 1).shu = linshicpin1(ypyp4(j).mark - 1).shu + 1

                                            Else
                                                j = ypcpinY + 1

                                            End If

                                        Next j
                                    End If
                                    cjzjf = cjzjf0 + cjzjf3 + cjzjf2 + cjzjf4
                                    ssh2 = cjzjf / (zuihoubancailin.chang * zuihoubancailin.kuan)
                                    ' Example: region 2,000,000, fjm 1000, stored grid with ssho
                                    ' 9, this column with t 5 and cjzjf 1,500,000. ssh1 = (4 *
                                    ' 1000 + 1,500,000)/2,000,000 = 0.752, which wins against a
                                    ' stored maxfeng of 0.75.
                                    ssh1 = (((ssho - t) * fjm + cjzjf) / (zuihoubancailin.chang * zuihoubancailin.kuan))
                                    xuanting = 0
                                    yihu = 0
                                    tt = 0
                                    For j = 0 To 7
                                        If zuihouypyliaolin(j).mark = 1 Then
                                            If zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan > yihu Then
                                                yihu = zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            End If

                                            xuanting = xuanting + zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            tt = tt + 1
                                        End If
                                    Next j
                                    linshijiafeng = xuanting / (zuihoubancailin.chang * zuihoubancailin.kuan) / 2
                                    If moushiflag = 0 Then
                                        linshijiafeng = 0
                                        zuiahouzuixiao = 0
                                    End If
                                    linshijiafeng = 0
                                    zuiahouzuixiao = 0


                                    ' In this unrotated block a tie wins when zonghongflag is 0
                                    ' and the best came from a rotated placement. In the two
                                    ' rotated blocks the rule is reversed, so zonghongflag picks
                                    ' which orientation wins ties.
                                    If (ssh1 + linshijiafeng > maxfeng + zuiahouzuixiao) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And zonghongflag = 0 And shuzhongyuchuli = 1) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And yihu > yp1) Then

                                        ' A winning column is unrotated, so the stored best counts
                                        ' as unrotated for the tie rules of later candidates.
                                        shuzhongyuchuli = 0

                                        zuiahouzuixiao = linshijiafeng
                                        ' Later candidates measure their piece term against this
                                        ' column's piece count.
                                        ssho = t
                                        cjzjf1 = xuanting
                                        yp1 = yihu
                                        zuihoutt = tt
                                        For j = 0 To 7
                                            zuihouypyliao(j) = zuihouypyliaolin(j)
                                        Next
                                        shengyukuai = ssho
                                        ' maxfeng takes the plain ratio; in the example above that
                                        ' is 1,500,000/2,000,000 = 0.75.
                                        maxfeng = ssh2
                                        jieguo = cjzjf
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend1(j).mark > 0 Then
                                                yipaiend1(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        ' The winning column's list is rebuilt in the same order
                                        ' as for the grid: the column parts, then the yp(1) parts,
                                        ' then the yp(2) parts.
                                        yipaishu = 0
                                        For j = 0 To ypcpinY - 1
                                            If ypyp1(j).mark > 0 Then
                                                yipaiend1(j) = ypyp1(j)
                                            Else
                                                yipaishu = j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp3(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp3(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp4(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp4(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                    End If
                                End If

                            End If
                        End If
                    Next

                End If
            End If
            ' Block 3 places a single row: m1 parts side by side along chang, one part deep across
            ' kuan.
            If bancaishengyu.chang > qian And bancaishengyu.kuan > 0 Then
                p = 0
                ' cdx counts parts along chang. Example: chang 2000, part chang 500 and kerf 4
                ' give Int(2004/504) = 3.
                cdx = Int((bancaishengyu.chang + jufeng) / (cpin(i).chang + jufeng))
                ' The row is one part deep across kuan, so a region narrower than the part's kuan
                ' skips block 3 for this type.
                If bancaishengyu.kuan >= cpin(i).kuan Then                ' 零件放置方法1
                    If cdx > cpin(i).shu Then
                        cdx = cpin(i).shu
                    End If
                    ' Example: zuihoushuliang 0 and cdx 3 give count 3, so only the full row of 3
                    ' is tried.
                    If cdx > zuihoushuliang Then
                        count = cdx - zuihoushuliang
                    Else
                        count = 1
                    End If
                    For m1 = cdx To count Step -1
                        For j = 0 To cplei - 1
                            linshicpin1(j).shu = 0
                        Next
                        shu1 = linshicpin(i).shu
                        ' The demand still left must cover the whole row. Counts above it are
                        ' skipped, and the loop goes on to the smaller counts.
                        If (cpin(i).shu - shu1) >= m1 Then
                            linshicpin1(i).shu = m1
                            sheng = 0
                            langfein0 = zuihoulangfei
                            langfeitong0 = zuihouyouxian4
                            cntp = kuaishulin + m1
                            ' Example: region 2000 by 1000, part 500 by 300, kerf 4 and m1 3.
                            ' yp(1) is 1508 by 696 at y 304, and yp(2) is 488 by 1000 at x 1512.
                            yp(1).chang = m1 * (cpin(i).chang + jufeng) - jufeng
                            yp(1).kuan = bancaishengyu.kuan - cpin(i).kuan - jufeng
                            yp(1).x = 0
                            yp(1).y = cpin(i).kuan + jufeng
                            yp(2).chang = bancaishengyu.chang - m1 * (cpin(i).chang + jufeng)
                            yp(2).kuan = bancaishengyu.kuan
                            ' The end strip yp(2) starts one kerf past the last part. Example: 3 *
                            ' 504 = 1512.
                            yp(2).x = m1 * (cpin(i).chang + jufeng)
                            yp(2).y = 0
                            ' Example: a shoudong range of 600 to 700 drops the strips 1508 by 696
                            ' and 488 by 1000 when shoudongflag is set, because 696 lies in the
                            ' range.
                            If shoudongflag = 0 Or (((yp(1).chang < shoudongmin Or yp(1).chang > shoudongmax) And (yp(1).kuan < shoudongmin Or yp(1).kuan > shoudongmax)) And ((yp(2).chang < shoudongmin Or yp(2).chang > shoudongmax) And (yp(2).kuan < shoudongmin Or yp(2).kuan > shoudongmax))) Then
                                zuihouypyliaolin(0).mark = 0
                                zuihouypyliaolin(1).mark = 0
                                zuihouypyliaolin(2).mark = 0
                                zuihouypyliaolin(3).mark = 0
                                zuihouypyliaolin(4).mark = 0
                                zuihouypyliaolin(5).mark = 0
                                zuihouypyliaolin(6).mark = 0
                                zuihouypyliaolin(7).mark = 0
                                If yp(1).chang > 0 And yp(1).kuan > 0 Then
                                    zuihouypyliaolin(0).mark = 2
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang > 0 And yp(2).kuan > 0 Then
                                    zuihouypyliaolin(4).mark = 2
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                If yp(1).chang >= yuliaoxianding And yp(1).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(0).mark = 1
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang >= yuliaoxianding And yp(2).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(4).mark = 1
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                langfeizuihou = langfei1 + langfei2 + langfei3
                                t = 0
                                ' t starts at the row's part count.
                                t = t + m1
                                ' Example: with zuixiaobanchang 100, both strips, 1508 by 696 and
                                ' 488 by 1000, are large enough, so sheng stays 0 and both may go
                                ' to the recursion.
                                If yp(1).chang < zuixiaobanchang Or yp(1).kuan < zuixiaobanchang Then
                                    sheng = yp(1).chang * yp(1).kuan
                                End If
                                If yp(2).chang < zuixiaobanchang Or yp(2).kuan < zuixiaobanchang Then
                                    sheng += yp(2).chang * yp(2).kuan
                                End If
                                langfeitong0 = langfeitong0 + m1 * youxian(i)
                                langfein0 = langfein0 + sheng
                                ' Example for test A: the carried waste of 200,000 on a board of
                                ' 2,976,800, youxian total 0 and jiashanghenxiao 0 give about
                                ' 0.933. It passes when zuihoumaxliyonglv plus zuihouyouxian2 is
                                ' at most that.
                                If 1 - (langfein0 / (zuihoubancai.chang * zuihoubancai.kuan)) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - (((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan)) + jiashanghenxiao >= maxfeng Or moushiflag = 1 Then
                                    cjzjf0 = 0
                                    cjzjf3 = 0
                                    cjzjf4 = 0

                                    For j = 0 To ypcpinY - 1
                                        If ypyp1(j).mark > 0 Then
                                            ypyp1(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next

                                    yipaiend1(ypcpinY + 4).mark = 0
                                    m2 = m1
                                    If (cpin(i).shu - shu1) < m2 Then
                                        m2 = cpin(i).shu - shu1
                                    End If
                                    zuihoushu1 = m2
                                    zuihoushu1biao = i
                                    If m2 > 0 Then
                                        yipaiend1(ypcpinY + 4).mark = yipaiend1(ypcpinY + 4).mark + 1
                                        For j = 0 To m2 - 1
                                            ypyp1(j).mark = i + 1
                                            ' Example with part chang 500 and kerf 4: entry 2 sits
                                            ' at x 1008, y 0.
                                            ypyp1(j).x = (cpin(i).chang + jufeng) * j
                                            ypyp1(j).y = 0
                                            ypyp1(j).flag = 0
                                        Next j
                                    End If

                                    For j = 0 To m2 - 1
                                        ' Example: 3 parts of 500 by 300 give cjzjf3 = 450,000.
                                        cjzjf3 = cjzjf3 + cpin(ypyp1(j).mark - 1).chang * cpin(ypyp1(j).mark - 1).kuan
                                    Next j
                                    For j = 0 To ypcpinY - 1
                                        If ypyp3(j).mark > 0 Then
                                            ypyp3(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next


                                    zuihoushu2 = 0
                                    zuihoushu2biao = 0
                                    zuihoushu21 = 0
                                    zuihoushu21biao = 0
                                    zuihoushu22 = 0
                                    zuihoushu22biao = 0
                                    zuihoushu23 = 0
                                    zuihoushu23biao = 0
                                    yuliao = 0
                                    ' yp(1) of the row lies across the full row length beside the
                                    ' parts, so its size check uses 1508 by 696 in the running
                                    ' example.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang And (yp(1).chang * yp(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        yuliao = zuihou1(yp(1), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        cjzjf4 = cjzjf4 + yuliao
                                        zuihouypyliaolin(0) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(1) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(2) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(3) = zuihou1ypyliao(3)
                                        zuihoushu2 = zuihoushu4
                                        zuihoushu2biao = zuihoushu4biao
                                        zuihoushu21 = zuihoushu5
                                        zuihoushu21biao = zuihoushu5biao
                                        zuihoushu22 = zuihoushu6
                                        zuihoushu22biao = zuihoushu6biao
                                        zuihoushu23 = zuihoushu7
                                        zuihoushu23biao = zuihoushu7biao
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp3(j) = yipaiend2(j)
                                                linshicpin1(ypyp3(j).mark - 1).shu = linshicpin1(ypyp3(j).mark - 1).shu + 1
                                                langfeitong0 = langfeitong0 + youxian(ypyp3(j).mark - 1)
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j
                                    End If
                                    For j = 0 To ypcpinY - 1
                                        If ypyp4(j).mark > 0 Then
                                            ypyp4(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    ' Example: yp(1) of 1508 by 696 is 1,049,568. With yuliao
                                    ' 900,000, 149,568 is charged as waste.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang Then
                                        langfein0 = langfein0 + yp(1).chang * yp(1).kuan - yuliao
                                        sheng = sheng + yp(1).chang * yp(1).kuan - yuliao
                                    End If

                                    ' yp(2), the end strip of the full region width, is filled
                                    ' only if the updated tests still pass and it meets the same
                                    ' size rule.
                                    If (1 - langfein0 / (zuihoubancai.chang * zuihoubancai.kuan) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - ((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan) + jiashanghenxiao >= maxfeng Or moushiflag = 1) AndAlso (yp(2).chang >= zuixiaobanchang And yp(2).kuan >= zuixiaobanchang And yp(2).chang * yp(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        cjzjf4 = cjzjf4 + zuihou1(yp(2), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        zuihouypyliaolin(4) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(5) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(6) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(7) = zuihou1ypyliao(3)
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp4(j) = yipaiend2(j)
                                                linshicpin1(ypyp4(j).mark - 1).shu = linshicpin1(ypyp4(j).mark - 1).shu + 1
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j


                                    End If

                                    cjzjf = cjzjf0 + cjzjf3 + cjzjf2 + cjzjf4
                                    ssh2 = cjzjf / (zuihoubancailin.chang * zuihoubancailin.kuan)
                                    ' Example: region 2,000,000, fjm 1000, ssho 9, t 7 and cjzjf
                                    ' 1,600,000 give ssh1 = (2,000 + 1,600,000)/2,000,000 = 0.801.
                                    ssh1 = (((ssho - t) * fjm + cjzjf) / (zuihoubancailin.chang * zuihoubancailin.kuan))
                                    xuanting = 0
                                    yihu = 0
                                    tt = 0
                                    For j = 0 To 7
                                        If zuihouypyliaolin(j).mark = 1 Then
                                            If zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan > yihu Then
                                                yihu = zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            End If
                                            xuanting = xuanting + zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            tt = tt + 1
                                        End If
                                    Next j
                                    linshijiafeng = xuanting / (zuihoubancailin.chang * zuihoubancailin.kuan) / 2
                                    If moushiflag = 0 Then
                                        linshijiafeng = 0
                                        zuiahouzuixiao = 0
                                    End If
                                    linshijiafeng = 0
                                    zuiahouzuixiao = 0


                                    If (ssh1 + linshijiafeng > maxfeng + zuiahouzuixiao) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And zonghongflag = 0 And shuzhongyuchuli = 1) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And yihu > yp1) Then

                                        ' A winning row is unrotated, so a later turned candidate
                                        ' with an equal score wins only when zonghongflag is 1.
                                        shuzhongyuchuli = 0

                                        zuiahouzuixiao = linshijiafeng
                                        ssho = t
                                        cjzjf1 = xuanting
                                        yp1 = yihu
                                        zuihoutt = tt
                                        For j = 0 To 7
                                            zuihouypyliao(j) = zuihouypyliaolin(j)
                                        Next
                                        shengyukuai = ssho
                                        maxfeng = ssh2
                                        ' jieguo becomes this row's part area, the value returned
                                        ' if no later candidate wins.
                                        jieguo = cjzjf
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend1(j).mark > 0 Then
                                                yipaiend1(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        yipaishu = 0
                                        For j = 0 To ypcpinY - 1
                                            If ypyp1(j).mark > 0 Then
                                                yipaiend1(j) = ypyp1(j)
                                            Else
                                                yipaishu = j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp3(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp3(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp4(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp4(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                    End If
                                End If

                            End If
                        End If
                    Next

                End If
            End If
            ' Block 4 is block 3 with the part turned, so its kuan runs along chang. It follows
            ' the same rotation rule as layouts 2 and 3, and its entries get flag 1.
            If bancaishengyu.chang > qian And bancaishengyu.kuan > 0 And xuanzhuanflag = 0 And cpin(i).yesno = "False" And banyuxuanzhanflag = "False" Then
                p = 0
                ' cdx counts turned parts along chang; each takes the part's kuan plus a kerf.
                cdx = Int((bancaishengyu.chang + jufeng) / (cpin(i).kuan + jufeng))
                ' The turned row is one part chang deep across kuan. Example: kuan 1000 fits part
                ' chang 500.
                If bancaishengyu.kuan >= cpin(i).chang Then                ' 零件放置方法1
                    If cdx > cpin(i).shu Then
                        cdx = cpin(i).shu
                    End If
                    ' Example: cdx 6 with zuihoushuliang 2 gives count 4, so 6, 5 and 4 parts are
                    ' tried.
                    If cdx > zuihoushuliang Then
                        count = cdx - zuihoushuliang
                    Else
                        count = 1
                    End If
                    For m1 = cdx To count Step -1
                        For j = 0 To cplei - 1
                            linshicpin1(j).shu = 0
                        Next
                        shu1 = linshicpin(i).shu
                        ' Example: demand 8 with 3 used leaves 5, so 6 is skipped and 5 and 4 go
                        ' on.
                        If (cpin(i).shu - shu1) >= m1 Then
                            linshicpin1(i).shu = m1
                            sheng = 0
                            langfein0 = zuihoulangfei
                            langfeitong0 = zuihouyouxian4
                            cntp = kuaishulin + m1
                            ' Example: region 2000 by 1000, part 500 by 300, kerf 4 and demand of
                            ' 6 or more gives cdx = Int(2004/304) = 6. With m1 6, yp(1) is 1820 by
                            ' 496 at y 504, and yp(2) is 176 by 1000 at x 1824.
                            yp(1).chang = m1 * (cpin(i).kuan + jufeng) - jufeng
                            yp(1).kuan = bancaishengyu.kuan - cpin(i).chang - jufeng
                            yp(1).x = 0
                            yp(1).y = cpin(i).chang + jufeng
                            yp(2).chang = bancaishengyu.chang - m1 * (cpin(i).kuan + jufeng)
                            yp(2).kuan = bancaishengyu.kuan
                            yp(2).x = m1 * (cpin(i).kuan + jufeng)
                            yp(2).y = 0
                            If shoudongflag = 0 Or (((yp(1).chang < shoudongmin Or yp(1).chang > shoudongmax) And (yp(1).kuan < shoudongmin Or yp(1).kuan > shoudongmax)) And ((yp(2).chang < shoudongmin Or yp(2).chang > shoudongmax) And (yp(2).kuan < shoudongmin Or yp(2).kuan > shoudongmax))) Then
                                zuihouypyliaolin(0).mark = 0
                                zuihouypyliaolin(1).mark = 0
                                zuihouypyliaolin(2).mark = 0
                                zuihouypyliaolin(3).mark = 0
                                zuihouypyliaolin(4).mark = 0
                                zuihouypyliaolin(5).mark = 0
                                zuihouypyliaolin(6).mark = 0
                                zuihouypyliaolin(7).mark = 0
                                If yp(1).chang > 0 And yp(1).kuan > 0 Then
                                    zuihouypyliaolin(0).mark = 2
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang > 0 And yp(2).kuan > 0 Then
                                    zuihouypyliaolin(4).mark = 2
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                If yp(1).chang >= yuliaoxianding And yp(1).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(0).mark = 1
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang >= yuliaoxianding And yp(2).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(4).mark = 1
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                langfeizuihou = langfei1 + langfei2 + langfei3
                                t = 0
                                sheng = 0
                                t = m1
                                If yp(1).chang < zuixiaobanchang Or yp(1).kuan < zuixiaobanchang Then
                                    sheng = yp(1).chang * yp(1).kuan
                                End If
                                If yp(2).chang < zuixiaobanchang Or yp(2).kuan < zuixiaobanchang Then
                                    sheng += yp(2).chang * yp(2).kuan
                                End If
                                langfeitong0 = langfeitong0 + m1 * youxian(i)
                                langfein0 = langfein0 + sheng
                                ' In this block the area parts are zeroed before the test, so they
                                ' are 0 for every candidate that reaches it.
                                cjzjf0 = 0
                                cjzjf3 = 0
                                cjzjf4 = 0
                                ' Example for test B with a stored best of ssho 9 and maxfeng 0.7:
                                ' t 6, sheng 176,000, fjm 1000 and a region of 2,000,000 give 1 -
                                ' (-3,000 + 176,000)/2,000,000 = 0.9135, which passes.
                                If 1 - (langfein0 / (zuihoubancai.chang * zuihoubancai.kuan)) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - (((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan)) + jiashanghenxiao >= maxfeng Or moushiflag = 1 Then
                                    For j = 0 To ypcpinY - 1
                                        If ypyp1(j).mark > 0 Then
                                            ypyp1(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    yipaiend1(ypcpinY + 4).mark = 0
                                    m2 = m1
                                    If (cpin(i).shu - shu1) < m2 Then
                                        m2 = cpin(i).shu - shu1
                                    End If
                                    zuihoushu1 = m2
                                    zuihoushu1biao = i
                                    If m2 > 0 Then
                                        yipaiend1(ypcpinY + 4).mark = yipaiend1(ypcpinY + 4).mark + 1
                                        For j = 0 To m2 - 1
                                            ypyp1(j).mark = i + 1
                                            ' Example with part kuan 300 and kerf 4: entry 3 sits
                                            ' at x 912, y 0.
                                            ypyp1(j).x = (cpin(i).kuan + jufeng) * j   'x第一个零件类位置坐标
                                            ypyp1(j).y = 0
                                            ' Every entry of this block is turned.
                                            ypyp1(j).flag = 1

                                        Next j
                                    End If


                                    For j = 0 To m2 - 1
                                        ' The area is the same whether the part is turned or not.
                                        ' Example: 6 parts of 500 by 300 give 900,000.
                                        cjzjf3 = cjzjf3 + cpin(ypyp1(j).mark - 1).chang * cpin(ypyp1(j).mark - 1).kuan
                                    Next j
                                    For j = 0 To ypcpinY - 1
                                        If ypyp3(j).mark > 0 Then
                                            ypyp3(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next

                                    zuihoushu2 = 0
                                    zuihoushu2biao = 0
                                    zuihoushu21 = 0
                                    zuihoushu21biao = 0
                                    zuihoushu22 = 0
                                    zuihoushu22biao = 0
                                    zuihoushu23 = 0
                                    zuihoushu23biao = 0
                                    yuliao = 0
                                    ' Example: yp(1) of 1820 by 496 goes to the recursion when
                                    ' zuixiaobanchang is at most 496 and its area of 902,720 is at
                                    ' least the last mdcpinyong entry's.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang And (yp(1).chang * yp(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        yuliao = zuihou1(yp(1), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        cjzjf4 = cjzjf4 + yuliao
                                        zuihouypyliaolin(0) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(1) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(2) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(3) = zuihou1ypyliao(3)
                                        zuihoushu2 = zuihoushu4
                                        zuihoushu2biao = zuihoushu4biao
                                        zuihoushu21 = zuihoushu5
                                        zuihoushu21biao = zuihoushu5biao
                                        zuihoushu22 = zuihoushu6
                                        zuihoushu22biao = zuihoushu6biao
                                        zuihoushu23 = zuihoushu7
                                        zuihoushu23biao = zuihoushu7biao
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp3(j) = yipaiend2(j)
                                                linshicpin1(ypyp3(j).mark - 1).shu = linshicpin1(ypyp3(j).mark - 1).shu + 1
                                                langfeitong0 = langfeitong0 + youxian(ypyp3(j).mark - 1)
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j
                                    End If
                                    For j = 0 To ypcpinY - 1
                                        If ypyp4(j).mark > 0 Then
                                            ypyp4(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang Then
                                        langfein0 = langfein0 + yp(1).chang * yp(1).kuan - yuliao
                                        sheng = sheng + yp(1).chang * yp(1).kuan - yuliao
                                    End If

                                    If (1 - langfein0 / (zuihoubancai.chang * zuihoubancai.kuan) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - ((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan) + jiashanghenxiao >= maxfeng Or moushiflag = 1) AndAlso (yp(2).chang >= zuixiaobanchang And yp(2).kuan >= zuixiaobanchang And yp(2).chang * yp(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        cjzjf4 = cjzjf4 + zuihou1(yp(2), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        zuihouypyliaolin(4) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(5) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(6) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(7) = zuihou1ypyliao(3)
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp4(j) = yipaiend2(j)
                                                linshicpin1(ypyp4(j).mark - 1).shu = linshicpin1(ypyp4(j).mark - 1).shu + 1
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j


                                    End If

                                    cjzjf = cjzjf0 + cjzjf3 + cjzjf2 + cjzjf4
                                    ssh2 = cjzjf / (zuihoubancailin.chang * zuihoubancailin.kuan)
                                    ' Example: region 2,000,000, fjm 1000, ssho 9, t 8 and cjzjf
                                    ' 1,400,000 give ssh1 = (1,000 + 1,400,000)/2,000,000 =
                                    ' 0.7005.
                                    ssh1 = (((ssho - t) * fjm + cjzjf) / (zuihoubancailin.chang * zuihoubancailin.kuan))
                                    xuanting = 0
                                    yihu = 0
                                    tt = 0
                                    For j = 0 To 7
                                        If zuihouypyliaolin(j).mark = 1 Then
                                            If zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan > yihu Then
                                                yihu = zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            End If
                                            xuanting = xuanting + zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            tt = tt + 1
                                        End If
                                    Next j
                                    linshijiafeng = xuanting / (zuihoubancailin.chang * zuihoubancailin.kuan) / 2
                                    If moushiflag = 0 Then
                                        linshijiafeng = 0
                                        zuiahouzuixiao = 0
                                    End If
                                    linshijiafeng = 0
                                    zuiahouzuixiao = 0


                                    ' In this rotated block a tie wins when zonghongflag is 1 and
                                    ' the best is unrotated. The accepted layout then sets
                                    ' shuzhongyuchuli to 1.
                                    If (ssh1 + linshijiafeng > maxfeng + zuiahouzuixiao) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And zonghongflag = 1 And shuzhongyuchuli = 0) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And yihu > yp1) Then

                                        ' A winning turned row makes the stored best count as
                                        ' rotated. A later unrotated column or row with an equal
                                        ' score then wins only when zonghongflag is 0.
                                        shuzhongyuchuli = 1

                                        zuiahouzuixiao = linshijiafeng
                                        ssho = t
                                        cjzjf1 = xuanting
                                        yp1 = yihu
                                        zuihoutt = tt
                                        For j = 0 To 7
                                            zuihouypyliao(j) = zuihouypyliaolin(j)
                                        Next
                                        shengyukuai = ssho
                                        maxfeng = ssh2
                                        ' jieguo becomes this turned row's part area.
                                        jieguo = cjzjf
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend1(j).mark > 0 Then
                                                yipaiend1(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        yipaishu = 0
                                        For j = 0 To ypcpinY - 1
                                            If ypyp1(j).mark > 0 Then
                                                yipaiend1(j) = ypyp1(j)
                                            Else
                                                yipaishu = j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp3(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp3(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp4(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp4(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                    End If
                                End If

                            End If
                        End If
                    Next

                End If
            End If
            ' Block 5 is block 2 with the part turned: one part's kuan deep along chang, with m1
            ' parts across kuan stepping by chang + jufeng.
            If bancaishengyu.chang > qian And bancaishengyu.kuan > 0 And xuanzhuanflag = 0 And cpin(i).yesno = "False" And banyuxuanzhanflag = "False" Then
                p = 0
                ' cdx counts turned parts across kuan; each takes the part's chang plus a kerf.
                ' Example: Int(1004/504) = 1.
                cdx = Int((bancaishengyu.kuan + jufeng) / (cpin(i).chang + jufeng))
                ' The turned column is one part kuan deep along chang. Example: chang 2000 fits
                ' part kuan 300.
                If bancaishengyu.chang >= cpin(i).kuan Then  ' 零件放置方法1
                    If cdx > cpin(i).shu Then
                        cdx = cpin(i).shu
                    End If
                    ' Example: cdx 1 with zuihoushuliang 2 gives count 1, so only one part is
                    ' tried.
                    If cdx > zuihoushuliang Then
                        count = cdx - zuihoushuliang
                    Else
                        count = 1
                    End If
                    For m1 = cdx To count Step -1
                        For j = 0 To cplei - 1
                            linshicpin1(j).shu = 0
                        Next
                        shu1 = linshicpin(i).shu
                        ' The demand still left must cover m1 turned parts.
                        If (cpin(i).shu - shu1) >= m1 Then
                            linshicpin1(i).shu = m1
                            sheng = 0
                            langfein0 = zuihoulangfei
                            langfeitong0 = zuihouyouxian4
                            cntp = kuaishulin + m1
                            ' Example: region 2000 by 1000, part 500 by 300 and kerf 4 give cdx =
                            ' Int(1004/504) = 1. With m1 1, yp(1) is 1696 by 500 at x 304, and
                            ' yp(2) is 2000 by 496 at y 504.
                            yp(1).chang = bancaishengyu.chang - cpin(i).kuan - jufeng
                            ' yp(1) is as wide as the column, with the trailing kerf taken off.
                            ' Example: 1 * 504 - 4 = 500.
                            yp(1).kuan = m1 * (cpin(i).chang + jufeng) - jufeng
                            yp(1).x = cpin(i).kuan + jufeng
                            yp(1).y = 0
                            yp(2).chang = bancaishengyu.chang
                            yp(2).kuan = bancaishengyu.kuan - m1 * (cpin(i).chang + jufeng)
                            yp(2).x = 0
                            yp(2).y = m1 * (cpin(i).chang + jufeng)
                            If shoudongflag = 0 Or (((yp(1).chang < shoudongmin Or yp(1).chang > shoudongmax) And (yp(1).kuan < shoudongmin Or yp(1).kuan > shoudongmax)) And ((yp(2).chang < shoudongmin Or yp(2).chang > shoudongmax) And (yp(2).kuan < shoudongmin Or yp(2).kuan > shoudongmax))) Then
                                zuihouypyliaolin(0).mark = 0
                                zuihouypyliaolin(1).mark = 0
                                zuihouypyliaolin(2).mark = 0
                                zuihouypyliaolin(3).mark = 0
                                zuihouypyliaolin(4).mark = 0
                                zuihouypyliaolin(5).mark = 0
                                zuihouypyliaolin(6).mark = 0
                                zuihouypyliaolin(7).mark = 0
                                If yp(1).chang > 0 And yp(1).kuan > 0 Then
                                    zuihouypyliaolin(0).mark = 2
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang > 0 And yp(2).kuan > 0 Then
                                    zuihouypyliaolin(4).mark = 2
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                If yp(1).chang >= yuliaoxianding And yp(1).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(0).mark = 1
                                    zuihouypyliaolin(0).chang = yp(1).chang
                                    zuihouypyliaolin(0).kuan = yp(1).kuan
                                    zuihouypyliaolin(0).x = yp(1).x
                                    zuihouypyliaolin(0).y = yp(1).y
                                End If
                                If yp(2).chang >= yuliaoxianding And yp(2).kuan >= yuliaoxianding Then
                                    zuihouypyliaolin(4).mark = 1
                                    zuihouypyliaolin(4).chang = yp(2).chang
                                    zuihouypyliaolin(4).kuan = yp(2).kuan
                                    zuihouypyliaolin(4).x = yp(2).x
                                    zuihouypyliaolin(4).y = yp(2).y
                                End If
                                langfeizuihou = langfei1 + langfei2 + langfei3
                                t = 0
                                t = t + m1
                                If yp(1).chang < zuixiaobanchang Or yp(1).kuan < zuixiaobanchang Then
                                    sheng = yp(1).chang * yp(1).kuan
                                End If
                                If yp(2).chang < zuixiaobanchang Or yp(2).kuan < zuixiaobanchang Then
                                    sheng += yp(2).chang * yp(2).kuan
                                End If
                                langfeitong0 = langfeitong0 + m1 * youxian(i)
                                langfein0 = langfein0 + sheng
                                ' Example for the first candidate of a call: ssho 10000, fjm 1000,
                                ' t 1, sheng 0 and a region of 2,000,000 give B = 1 +
                                ' 9,999,000/2,000,000 = 5.9995.
                                If 1 - (langfein0 / (zuihoubancai.chang * zuihoubancai.kuan)) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - (((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan)) + jiashanghenxiao >= maxfeng Or moushiflag = 1 Then
                                    cjzjf0 = 0
                                    cjzjf3 = 0
                                    cjzjf4 = 0
                                    For j = 0 To ypcpinY - 1
                                        If ypyp1(j).mark > 0 Then
                                            ypyp1(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    yipaiend1(ypcpinY + 4).mark = 0
                                    m2 = m1
                                    If (cpin(i).shu - shu1) < m2 Then
                                        m2 = cpin(i).shu - shu1
                                    End If
                                    zuihoushu1 = m2
                                    zuihoushu1biao = i
                                    If m2 > 0 Then
                                        yipaiend1(ypcpinY + 4).mark = yipaiend1(ypcpinY + 4).mark + 1
                                        For j = 0 To m2 - 1
                                            ypyp1(j).mark = i + 1
                                            ypyp1(j).x = 0
                                            ' Example with part chang 500 and kerf 4: entry 1 sits
                                            ' at x 0, y 504.
                                            ypyp1(j).y = (cpin(i).chang + jufeng) * j   'x第一个零件类位置坐标
                                            ' Every entry of this block is turned.
                                            ypyp1(j).flag = 1

                                        Next j
                                    End If

                                    For j = 0 To m2 - 1
                                        ' Example: 1 part of 500 by 300 gives cjzjf3 = 150,000.
                                        cjzjf3 = cjzjf3 + cpin(ypyp1(j).mark - 1).chang * cpin(ypyp1(j).mark - 1).kuan
                                    Next j
                                    For j = 0 To ypcpinY - 1
                                        If ypyp3(j).mark > 0 Then
                                            ypyp3(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next


                                    zuihoushu2 = 0
                                    zuihoushu2biao = 0
                                    zuihoushu21 = 0
                                    zuihoushu21biao = 0
                                    zuihoushu22 = 0
                                    zuihoushu22biao = 0
                                    zuihoushu23 = 0
                                    zuihoushu23biao = 0
                                    yuliao = 0
                                    ' Example: yp(1) of 1696 by 500 goes to the recursion when
                                    ' zuixiaobanchang is at most 500 and its area of 848,000 is at
                                    ' least the last mdcpinyong entry's.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang And (yp(1).chang * yp(1).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        yuliao = zuihou1(yp(1), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        cjzjf4 = cjzjf4 + yuliao
                                        zuihouypyliaolin(0) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(1) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(2) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(3) = zuihou1ypyliao(3)
                                        zuihoushu2 = zuihoushu4
                                        zuihoushu2biao = zuihoushu4biao
                                        zuihoushu21 = zuihoushu5
                                        zuihoushu21biao = zuihoushu5biao
                                        zuihoushu22 = zuihoushu6
                                        zuihoushu22biao = zuihoushu6biao
                                        zuihoushu23 = zuihoushu7
                                        zuihoushu23biao = zuihoushu7biao
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp3(j) = yipaiend2(j)
                                                linshicpin1(ypyp3(j).mark - 1).shu = linshicpin1(ypyp3(j).mark - 1).shu + 1
                                                langfeitong0 = langfeitong0 + youxian(ypyp3(j).mark - 1)
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j
                                    End If
                                    For j = 0 To ypcpinY - 1
                                        If ypyp4(j).mark > 0 Then
                                            ypyp4(j).mark = 0
                                        Else
                                            j = ypcpinY + 1
                                        End If
                                    Next
                                    ' Example: yp(1) of 848,000 with yuliao 700,000 charges
                                    ' 148,000 as waste.
                                    If yp(1).chang >= zuixiaobanchang And yp(1).kuan >= zuixiaobanchang Then
                                        langfein0 = langfein0 + yp(1).chang * yp(1).kuan - yuliao
                                        sheng = sheng + yp(1).chang * yp(1).kuan - yuliao
                                    End If

                                    ' yp(2), 2000 by 496 in the running example, is filled only if
                                    ' the updated tests pass and it meets the size rule.
                                    If (1 - langfein0 / (zuihoubancai.chang * zuihoubancai.kuan) + langfeitong0 + jiashanghenxiao >= zuihoumaxliyonglv + zuihouyouxian2 And 1 - ((t - ssho) * fjm + sheng) / (zuihoubancailin.chang * zuihoubancailin.kuan) + jiashanghenxiao >= maxfeng Or moushiflag = 1) AndAlso (yp(2).chang >= zuixiaobanchang And yp(2).kuan >= zuixiaobanchang And yp(2).chang * yp(2).kuan >= mdcpinyong(cplei - 1).chang * mdcpinyong(cplei - 1).kuan) Then
                                        cjzjf4 = cjzjf4 + zuihou1(yp(2), zuihoubancai, zuihoumaxliyonglv, langfein0, langfeitong0, zuihouyouxian2)
                                        zuihouypyliaolin(4) = zuihou1ypyliao(0)
                                        zuihouypyliaolin(5) = zuihou1ypyliao(1)
                                        zuihouypyliaolin(6) = zuihou1ypyliao(2)
                                        zuihouypyliaolin(7) = zuihou1ypyliao(3)
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend2(j).mark > 0 Then
                                                t = t + 1
                                                ypyp4(j) = yipaiend2(j)
                                                linshicpin1(ypyp4(j).mark - 1).shu = linshicpin1(ypyp4(j).mark - 1).shu + 1
                                            Else
                                                j = ypcpinY + 1
                                            End If

                                        Next j


                                    End If

                                    cjzjf = cjzjf0 + cjzjf3 + cjzjf2 + cjzjf4
                                    ssh2 = cjzjf / (zuihoubancailin.chang * zuihoubancailin.kuan)
                                    ' Example: region 2,000,000, fjm 1000, ssho 9, t 5 and cjzjf
                                    ' 1,300,000 give ssh1 = (4,000 + 1,300,000)/2,000,000 = 0.652.
                                    ssh1 = (((ssho - t) * fjm + cjzjf) / (zuihoubancailin.chang * zuihoubancailin.kuan))
                                    xuanting = 0
                                    yihu = 0
                                    tt = 0
                                    For j = 0 To 7
                                        If zuihouypyliaolin(j).mark = 1 Then
                                            If zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan > yihu Then
                                                yihu = zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            End If
                                            xuanting = xuanting + zuihouypyliaolin(j).chang * zuihouypyliaolin(j).kuan
                                            tt = tt + 1
                                        End If
                                    Next j
                                    linshijiafeng = xuanting / (zuihoubancailin.chang * zuihoubancailin.kuan) / 2
                                    If moushiflag = 0 Then
                                        linshijiafeng = 0
                                        zuiahouzuixiao = 0
                                    End If
                                    linshijiafeng = 0
                                    zuiahouzuixiao = 0


                                    If (ssh1 + linshijiafeng > maxfeng + zuiahouzuixiao) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And zonghongflag = 1 And shuzhongyuchuli = 0) Or (ssh1 + linshijiafeng = maxfeng + zuiahouzuixiao And yihu > yp1) Then

                                        ' A winning turned column makes the stored best count as
                                        ' rotated for the tie rules that follow.
                                        shuzhongyuchuli = 1

                                        zuiahouzuixiao = linshijiafeng
                                        ssho = t
                                        cjzjf1 = xuanting
                                        yp1 = yihu
                                        zuihoutt = tt
                                        For j = 0 To 7
                                            zuihouypyliao(j) = zuihouypyliaolin(j)
                                        Next
                                        shengyukuai = ssho
                                        maxfeng = ssh2
                                        ' jieguo becomes this turned column's part area.
                                        jieguo = cjzjf
                                        For j = 0 To ypcpinY - 1
                                            If yipaiend1(j).mark > 0 Then
                                                yipaiend1(j).mark = 0
                                            Else
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        yipaishu = 0
                                        For j = 0 To ypcpinY - 1
                                            If ypyp1(j).mark > 0 Then
                                                yipaiend1(j) = ypyp1(j)
                                            Else
                                                yipaishu = j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp3(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp3(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                        For j = 0 To ypcpinY - 1
                                            If ypyp4(j).mark > 0 Then
                                                yipaiend1(j + yipaishu) = ypyp4(j)
                                            Else
                                                yipaishu = yipaishu + j
                                                j = ypcpinY + 1
                                            End If
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    Next

                End If
            End If
            ' These early stops apply only when kuaisujisuan is 0. Setting i past cplei makes Next
            ' end the type loop. The thresholds depend on how many types past zuihoukaishi have
            ' been tried.
            If kuaisujisuan = 0 Then
                ' This stops once maxfeng beats zuihoucanshu2 while the type offset lies strictly
                ' between zuihoucanshu1 and zuihoucanshu4.
                If maxfeng > zuihoucanshu2 And i - zuihoukaishi < zuihoucanshu4 And i - zuihoukaishi > zuihoucanshu1 Then
                    ' i moves past the last type, so Next ends the loop at once and the best
                    ' stored so far is returned.
                    i = cplei + 1
                End If
                ' This stops once maxfeng beats zuihoucanshu3 while the offset runs from
                ' zuihoucanshu4 up to 19.
                If maxfeng > zuihoucanshu3 And i - zuihoukaishi >= zuihoucanshu4 And i - zuihoukaishi < 20 Then
                    ' Example: zuihoucanshu4 5 and zuihoucanshu3 0.8 stop the scan at offsets 5 to
                    ' 19 once maxfeng is above 0.8.
                    i = cplei + 1
                End If
                ' From the second type on, any maxfeng above 0.5 stops the scan. Example: with
                ' zuihoukaishi 3, i 4 and maxfeng 0.6, no further types are tried.
                If maxfeng > 0.5 And i - zuihoukaishi >= 1 Then
                    ' The checks run after all five blocks of the type, so type i is always tried
                    ' in full before the scan stops.
                    i = cplei + 1

                End If
            End If

        Next
        ' jieguo is the part area of the candidate accepted last, and yipaiend1, zuihouypyliao and
        ' shengyukuai describe that same candidate.
        Return jieguo

    End Function
End Class
