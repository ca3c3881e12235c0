Imports System.Data.OleDb
Partial Public Class youhua
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Tries each piece type as a row-and-column grid from the panel's corner: first as stored,
    ''' then turned a quarter. It fills the leftover strips with other types and keeps the
    ''' best-scoring grid. It returns the summed piece area of the kept layout, or 0 when none is
    ''' kept. The kept placements go to yipaiend2 and the offcuts to zuihou1ypyliao(0 to 3).
    ''' </summary>
    Private Function zuihou1(ByVal bancaili As bancai, ByVal zuihou1bancai As bancai, ByVal zuihou1maxliyonglv As Single, ByVal zuihou1langfei As Single, ByVal zuihou1youxian4 As Single, ByVal zuihou1youxian2 As Single) As Single
        ' Only these are locals. The zuihou1I names used below are declared outside this method,
        ' so their values outlast the call.
        Dim x1, x2, yuan, m, geshu1, geshu2 As Integer
        ' suan1 and suan2 are the counts across kuan and along chang of one type in one working
        ' strip, recomputed for each strip and type the strip filling tries. geshu1 and geshu2 are
        ' the pieces of that type put into strips 0 and 1.
        Dim suan1, suan2 As Integer
        ' mark and yongsha hold how many pieces of a type are already used before a strip is
        ' filled. That is earlier placements, plus the main grid when it is the same type, plus
        ' for strip 1 also what strip 0 has just taken.
        Dim mark, yongsha As Integer
        ' jiayu and jiayu1 are a working strip's leftovers across kuan and along chang, worked out
        ' in the same Mod form as the main grid's. They feed the shoudong range tests of the strip
        ' filling.
        Dim jiayu, jiayu1 As Single
        ' gao is a local that starts at 0 on each call, so the tie preference it records never
        ' carries from one call to the next.
        Dim gao As Integer
        gao = 0
        Dim houhou As Single
        ' zongsum1 is the summed piece area of the kept layout and the return value. jiacun1 is
        ' the kept layout's biggest mark-1 offcut area, the bar an exactly tied candidate has to
        ' clear.
        Dim zongsum1, jiacun1, houzong1, zong2 As Single

        zong2 = 0
        houzong1 = 0
        jiacun1 = 0
        houhou = 0
        ' The offcut slots start empty. If no layout is kept, slot 0 is left describing the whole
        ' panel.
        zuihou1ypyliao(0).mark = 0
        zuihou1ypyliao(1).mark = 0
        zuihou1ypyliao(2).mark = 0
        zuihou1ypyliao(3).mark = 0

        ' Offcut mark rule used throughout: 0 means no offcut, 2 means positive size with a side
        ' below yuliaoxianding, and 1 means both sides are at least yuliaoxianding. The second
        ' test overwrites the first, so a panel passing both ends with mark 1.
        If bancaili.chang > 0 And bancaili.kuan > 0 Then
            zuihou1ypyliao(0).mark = 2
            zuihou1ypyliao(0).chang = bancaili.chang
            zuihou1ypyliao(0).kuan = bancaili.kuan
            zuihou1ypyliao(0).x = bancaili.x
            zuihou1ypyliao(0).y = bancaili.y
        End If
        If bancaili.chang >= yuliaoxianding And bancaili.kuan >= yuliaoxianding Then
            zuihou1ypyliao(0).mark = 1
            zuihou1ypyliao(0).chang = bancaili.chang
            zuihou1ypyliao(0).kuan = bancaili.kuan
            zuihou1ypyliao(0).x = bancaili.x
            zuihou1ypyliao(0).y = bancaili.y
        End If


        ' Starting the kept maximum at 0 lets the first candidate through gate B and the
        ' comparison. After that it holds the plain area ratio of the kept layout, and it carries
        ' over from the normal pass into the rotated one.
        zuihou1Imaxliyonglv = 0

        ' zongsum1 changes only when a layout is kept, in either pass.
        zongsum1 = 0
        ' These counts are reset so that, when nothing is kept, no values from an earlier call are
        ' left in them.
        zuihoushu4 = 0

        zuihoushu5 = 0
        zuihoushu6 = 0
        zuihoushu7 = 0

        ' The per-piece charge is copied once per call. With zongjianju at 0, gate B reduces to 1
        ' minus langfei1 over the panel area plus jiashanghenxiao, and the score reduces to the
        ' plain area ratio.
        zuihou1Ijianju = zongjianju
        ' zongkuaishu starts far above any real piece count. Until a layout is kept, "(kuaishu1 -
        ' zongkuaishu) * jianju" in the gate is strongly negative, so gate B passes for any
        ' positive jianju. In the score, "(zongkuaishu - ...) * jianju" likewise gives the first
        ' layout a large lead over the starting maximum of 0.
        zuihou1Izongkuaishu = 10000
        ' zuihou1Inowbancai supplies the area for gate B, the score and liyonglv. zuihou1bancai,
        ' the second argument, supplies the area only for gate A, so the two tests of the gate can
        ' measure against different panels.
        zuihou1Inowbancai = bancaili

        ' This is a snapshot of the panel. Every placement and offcut position is offset from
        ' (zuihou1IjiX, zuihou1IjiY).
        zuihou1Ibl1.chang = zuihou1Inowbancai.chang
        zuihou1Ibl1.kuan = zuihou1Inowbancai.kuan
        zuihou1IjiX = zuihou1Inowbancai.x
        zuihou1IjiY = zuihou1Inowbancai.y

        ' The four working offcut slots start empty for the call, and each type clears them again
        ' before it builds its candidate.
        For zuihou1Ikk = 0 To 3
            zuihou1ypyliaolin(zuihou1Ikk).mark = 0
        Next
        ' Placement lists end at the first entry whose mark is 0. Setting the loop counter past
        ' ypcpinY leaves the For. Clearing only up to that point is enough as long as every writer
        ' keeps its entries packed from index 0.
        For zuihou1Ikk = 0 To ypcpinY - 1
            If yipaiend2(zuihou1Ikk).mark > 0 Then
                yipaiend2(zuihou1Ikk).mark = 0
            Else
                zuihou1Ikk = ypcpinY + 1
            End If
        Next
        '**********************************************************************************************************************************************************************************************************
        If zuihou1Ibl1.chang > 0 And zuihou1Ibl1.kuan > 0 Then
            ' Each iteration builds one candidate around a single main-grid type, scores it, and
            ' replaces the kept layout if it wins. A type that fails any test simply falls through
            ' to the next one.
            For zuihou1Im = 0 To cplei - 1
                ' bolitingzhi = 0 stops the search between types. Whatever layout has been kept by
                ' then stays.
                If bolitingzhi = 0 Then
                    ' Exit For leaves only this loop. The rotated pass, if it runs, checks
                    ' bolitingzhi before its first type too and stops there at once.
                    Exit For
                End If
                ' zuihoushu4biao and zuihoushu4 are reset per type so the strip filling below only
                ' counts this type's grid.
                zuihoushu4biao = 0
                zuihoushu4 = 0
                ' kdcpin(...).mark is a 1-based index into cpin. The normal pass tries types in
                ' kdcpin order, while its strip filling and the rotated pass use cdcpin.
                zuihou1Ij = kdcpin(zuihou1Im).mark - 1
                ' Clearing the working slots per type means houhou and the copy made on a keep see
                ' only this type's offcuts. Any slot that a path below does not write stays at
                ' mark 0.
                zuihou1ypyliaolin(0).mark = 0
                zuihou1ypyliaolin(1).mark = 0
                zuihou1ypyliaolin(2).mark = 0
                zuihou1ypyliaolin(3).mark = 0
                ' Unturned fit: the piece's chang must fit the panel's chang and its kuan the
                ' panel's kuan. With positive piece sides and a non-negative jufeng, this makes
                ' both counts below at least 1, so a count of 0 after the shoudong step comes only
                ' from that step.
                If cpin(zuihou1Ij).chang <= zuihou1Ibl1.chang And cpin(zuihou1Ij).kuan <= zuihou1Ibl1.kuan And cpin(zuihou1Ij).shu > 0 Then
                    ' The count across kuan adds one kerf to both sides: n pieces need n widths
                    ' and n-1 kerfs, so plain division works. Example: kuan 1220, piece kuan 400,
                    ' jufeng 4 gives Int(1224 / 404) = 3. Along chang 2440 with piece chang 600,
                    ' it is Int(2444 / 604) = 4.
                    zuihou1Ishuliang = Int((zuihou1Ibl1.kuan + jufeng) / (cpin(zuihou1Ij).kuan + jufeng))
                    zuihou1Ishuliang1 = Int((zuihou1Ibl1.chang + jufeng) / (cpin(zuihou1Ij).chang + jufeng))
                    ' The leftover beyond the last kerf equals kuan - n * (piece + jufeng).
                    ' Example: 1224 Mod 404 = 12, minus 4 gives 8, which matches 1220 - 3 * 404 =
                    ' 8. Along chang, 2444 Mod 604 - 4 = 24.
                    zuihou1Iyu = (zuihou1Ibl1.kuan + jufeng) Mod (cpin(zuihou1Ij).kuan + jufeng) - jufeng
                    zuihou1Iyu1 = (zuihou1Ibl1.chang + jufeng) Mod (cpin(zuihou1Ij).chang + jufeng) - jufeng

                    ' With shoudongflag = 1, a leftover inside shoudongmin to shoudongmax is not
                    ' allowed. Dropping one column widens the strip by one piece and one kerf (8
                    ' becomes 412 in the example). If the count falls to 0, the type is skipped
                    ' below.
                    If shoudongflag = 1 And zuihou1Iyu >= shoudongmin And zuihou1Iyu <= shoudongmax Then
                        zuihou1Ishuliang = zuihou1Ishuliang - 1
                        zuihou1Iyu = zuihou1Iyu + cpin(zuihou1Ij).kuan + jufeng
                    End If
                    If shoudongflag = 1 And zuihou1Iyu1 >= shoudongmin And zuihou1Iyu1 <= shoudongmax Then
                        zuihou1Ishuliang1 = zuihou1Ishuliang1 - 1
                        zuihou1Iyu1 = zuihou1Iyu1 + cpin(zuihou1Ij).chang + jufeng
                    End If

                    If zuihou1Ishuliang1 > 0 And zuihou1Ishuliang > 0 Then

                        ' zuihou1Isum collects this candidate's piece area: first the grid, then
                        ' whatever zuihou2 or the strip filling adds on top.
                        zuihou1Isum = 0
                        ' This is the number of pieces of this type already placed (linshicpin
                        ' plus linshicpin1). A type whose demand cpin.shu is already met is
                        ' skipped.
                        zuihou1Ishu1 = linshicpin(zuihou1Ij).shu + linshicpin1(zuihou1Ij).shu
                        If zuihou1Ishu1 < cpin(zuihou1Ij).shu Then
                            ' The untrimmed count decides the branch below. Both branches then
                            ' trim it to the remaining demand before anything is placed or scored.
                            zuihou1Ikuaishu1 = zuihou1Ishuliang1 * zuihou1Ishuliang

                            ' And binds tighter than Or, so this reads "the grid fits the
                            ' remaining demand, Or (zuihou1xunflag > 20 And zuihou2flag = 0)". VB
                            ' And and Or always evaluate both sides. When the grid is larger than
                            ' the demand and that pair does not hold, the Else branch runs
                            ' instead. It trims the grid and fills both leftover strips here,
                            ' without calling zuihou2.
                            If zuihou1Ikuaishu1 <= cpin(zuihou1Ij).shu - zuihou1Ishu1 Or zuihou1xunflag > 20 And zuihou2flag = 0 Then
                                ' This path is reached only when the grid exceeds the remaining
                                ' demand. Full columns across kuan are kept and rows along chang
                                ' are dropped. Example: 3 columns x 4 rows = 12 with 7 remaining
                                ' gives 2 rows and 6 pieces. With 2 remaining, less than one row,
                                ' the result is a single row of 2.
                                If zuihou1Ikuaishu1 > cpin(zuihou1Ij).shu - zuihou1Ishu1 Then
                                    zuihou1Ikuaishu1 = cpin(zuihou1Ij).shu - zuihou1Ishu1
                                    If Int(zuihou1Ikuaishu1 / zuihou1Ishuliang) >= 1 Then
                                        zuihou1Ishuliang1 = Int(zuihou1Ikuaishu1 / zuihou1Ishuliang)
                                        ' The leftover is recomputed in the same form as the Mod
                                        ' result, chang - n1 * (piece + jufeng), so later tests
                                        ' still see the strip beyond the last kerf.
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ishuliang1
                                    Else
                                        zuihou1Ishuliang = zuihou1Ikuaishu1
                                        zuihou1Ishuliang1 = 1
                                        zuihou1Iyu = zuihou1Ibl1.kuan - (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ishuliang
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng)
                                    End If
                                End If


                                ' This adds one piece area per grid piece, the same as count *
                                ' chang * kuan.
                                If zuihou1Ishuliang > 0 Then
                                    For zuihou1Ii = 0 To zuihou1Ishuliang - 1
                                        For zuihou1Ikk = 0 To zuihou1Ishuliang1 - 1
                                            zuihou1Isum = zuihou1Isum + cpin(zuihou1Ij).chang * cpin(zuihou1Ij).kuan
                                        Next
                                    Next
                                End If



                                ' After the trim, kuaishu1 is the grid actually placed. On this
                                ' path it is at most the remaining demand, because it either fit
                                ' already or was cut down to it.
                                zuihou1Ikuaishu1 = zuihou1Ishuliang * zuihou1Ishuliang1
                                ' The grid's type and count are recorded before the strips are
                                ' filled, so the fill can count them against demand.
                                zuihoushu4biao = zuihou1Ij
                                zuihoushu4 = zuihou1Ishuliang * zuihou1Ishuliang1

                                zuihou1Ilangfei1 = 0
                                ' x1 and x2 stay 0 on this path. Pieces that zuihou2 places are
                                ' counted into kuaishu1 instead, so the score's "- x1 - x2"
                                ' subtracts nothing here.
                                x1 = 0
                                x2 = 0
                                ' langfei2 starts from the waste passed in and gains this grid's
                                ' unfilled strip. Only gate A reads it.
                                zuihou1Ilangfei2 = zuihou1langfei


                                zuihou1Iyouxian = zuihou1youxian4

                                ' The priority score is zuihou1youxian4 plus youxian of the type
                                ' for every grid piece. It enters only test A of the gate.
                                zuihou1Iyouxian = zuihou1Iyouxian + zuihou1Ikuaishu1 * youxian(zuihou1Ij)

                                ' Both candidate lists are cleared so entries from an earlier
                                ' type's attempt are not copied if this one is kept.
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next

                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin3(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' Here the side strip (yu, across kuan) is wide enough and the end
                                ' strip (yu1) is narrow. Only the side strip is filled, and the
                                ' end strip beside the grid is counted as waste. Example: 24 x (3
                                ' * 404) = 29088.
                                If zuihou1Iyu >= zuixiaobanchang And zuihou1Iyu1 <= zuixiaobanchang Then
                                    zuihou1Ilangfei1 = (zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)) * (zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng))

                                    ' Example for gate A with zuihou1langfei 0: the 29088 waste
                                    ' gives 1 - 29088 / (area of zuihou1bancai), plus the priority
                                    ' score and jiashanghenxiao, which must reach
                                    ' zuihou1maxliyonglv + zuihou1youxian2.
                                    zuihou1Ilangfei2 = zuihou1Ilangfei2 + zuihou1Ilangfei1

                                    ' This gate runs before the zuihou2 call and parses as (A And
                                    ' B) Or moushiflag = 1. In A, 1 minus the accumulated waste
                                    ' over the area of zuihou1bancai, plus the priority score,
                                    ' must reach zuihou1maxliyonglv + zuihou1youxian2. In B, the
                                    ' share of the current panel not lost to langfei1 must reach
                                    ' the kept maximum, with a zuihou1Ijianju charge for each
                                    ' piece above the kept count. jiashanghenxiao is added to both
                                    ' left-hand sides. With moushiflag = 1 the strip is always
                                    ' filled.
                                    If 1 - zuihou1Ilangfei2 / (zuihou1bancai.chang * zuihou1bancai.kuan) + zuihou1Iyouxian + jiashanghenxiao >= zuihou1maxliyonglv + zuihou1youxian2 And 1 - ((zuihou1Ikuaishu1 - zuihou1Izongkuaishu) * zuihou1Ijianju + zuihou1Ilangfei1) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) + jiashanghenxiao >= zuihou1Imaxliyonglv Or moushiflag = 1 Then
                                        ' The side strip runs the full panel length. Its width is
                                        ' what remains after n columns and their kerfs, and it
                                        ' starts just past the last kerf (1220 - 1212 = 8,
                                        ' starting at y + 1212).
                                        zuihou1Ilinshibancai(0).chang = zuihou1Ibl1.chang
                                        zuihou1Ilinshibancai(0).kuan = zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                        zuihou1Ilinshibancai(0).x = zuihou1IjiX + 0
                                        zuihou1Ilinshibancai(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                        ' zuihou2 fills the strip and returns the area it placed.
                                        ' Its placements are read from yipaiend3 and its offcuts
                                        ' from zuihou2ypyliao right after the call, so nothing may
                                        ' change those two arrays in between.
                                        zuihou1Isum = zuihou1Isum + zuihou2(zuihou1Ilinshibancai(0))

                                        ' zuihou2's placements are copied into candidate list 2
                                        ' and counted into kuaishu1, so the score and the kept
                                        ' count include them.
                                        For zuihou1Ikk = 0 To ypcpinY - 1
                                            If yipaiend3(zuihou1Ikk).mark > 0 Then
                                                zuihou1Ikuaishu1 = zuihou1Ikuaishu1 + 1
                                                zuihou1Iyipaibengin2(zuihou1Ikk) = yipaiend3(zuihou1Ikk)
                                            Else
                                                zuihou1Ikk = ypcpinY + 1
                                            End If

                                        Next
                                        ' zuihou2's first two offcut slots become this candidate's
                                        ' slots 0 and 1. Slots 2 and 3 are left for the end strip
                                        ' beside the grid, which zuihou2 was not given.
                                        zuihou1ypyliaolin(0) = zuihou2ypyliao(0)
                                        zuihou1ypyliaolin(1) = zuihou2ypyliao(1)
                                        ' The end strip beside the grid has length yu1. Its width
                                        ' is the grid's span, kuan - yu - jufeng, which is n
                                        ' pieces and n-1 kerfs: 1220 - 8 - 4 = 1208 = 3 * 400 + 2
                                        ' * 4. It is marked 2 when merely positive and raised to 1
                                        ' below when both sides reach yuliaoxianding.
                                        If zuihou1Iyu1 > 0 And zuihou1Ibl1.kuan - zuihou1Iyu > 0 Then
                                            zuihou1ypyliaolin(2).mark = 2
                                            zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                            zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                            ' The end strip starts past the n1 rows and their
                                            ' kerfs. For the 3 x 4 example that is x + 4 * 604 = x
                                            ' + 2416.
                                            zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                            zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                        End If
                                        ' Slot 3 is not written on this path. Clearing it again
                                        ' with the raise to mark 1 leaves zuihou2's two offcuts
                                        ' and the end strip as this candidate's offcuts.
                                        If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                            zuihou1ypyliaolin(3).mark = 0
                                            zuihou1ypyliaolin(2).mark = 1
                                            zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                            zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                            zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                            zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                        End If
                                    Else
                                        ' When the gate fails, neither strip is filled and both
                                        ' are only recorded. If the full-length side strip is kept
                                        ' in slot 0, the end strip in slot 2 spans only the grid's
                                        ' width. Otherwise slot 2 takes the full panel width, so
                                        ' the two slots never overlap.
                                        If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                            ' The full-length side strip goes to slot 0 with mark
                                            ' 1, and slot 1 is cleared, since zuihou2 did not run
                                            ' to fill either slot.
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 1
                                            zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                            zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                            zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                            zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                            ' The end strip beside the grid is kept only when its
                                            ' length yu1 and the grid's span kuan - yu - jufeng
                                            ' both reach yuliaoxianding. Otherwise slots 2 and 3
                                            ' end cleared.
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If
                                        Else
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 0

                                            ' Here the side strip was too narrow to keep, so slot
                                            ' 2 reaches across the whole panel width, covering the
                                            ' side strip and the kerf beside the grid, and starts
                                            ' past the n1 rows. Example: yu1 = 400 on a 1220-wide
                                            ' panel gives a 400 x 1220 offcut.
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0

                                            End If
                                        End If


                                    End If
                                Else
                                    ' This is the mirror case: the end strip is long enough and
                                    ' the side strip is narrow. The side strip beside the grid
                                    ' becomes waste, for example 8 x (4 * 604) = 19328. The
                                    ' full-width end strip goes to zuihou2, with results in list 3
                                    ' and offcut slots 2 and 3.
                                    If zuihou1Iyu <= zuixiaobanchang And zuihou1Iyu1 >= zuixiaobanchang Then
                                        zuihou1Ilangfei1 = (zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)) * (zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng))
                                        zuihou1Ilangfei2 = zuihou1Ilangfei2 + zuihou1Ilangfei1
                                        ' Example for gate B in this case, with the kept count
                                        ' equal to this grid's: langfei1 = 19328 on 2,976,800
                                        ' gives 1 - 19328 / 2976800, about 0.9935, plus
                                        ' jiashanghenxiao, against the kept maximum. Gate A uses
                                        ' langfei2 over the area of zuihou1bancai, and langfei2
                                        ' also holds the waste passed in.
                                        If 1 - zuihou1Ilangfei2 / (zuihou1bancai.chang * zuihou1bancai.kuan) + zuihou1Iyouxian + jiashanghenxiao >= zuihou1maxliyonglv + zuihou1youxian2 And 1 - ((zuihou1Ikuaishu1 - zuihou1Izongkuaishu) * zuihou1Ijianju + zuihou1Ilangfei1) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) + jiashanghenxiao >= zuihou1Imaxliyonglv Or moushiflag = 1 Then
                                            zuihou1Ilinshibancai(1).chang = zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                            zuihou1Ilinshibancai(1).kuan = zuihou1Ibl1.kuan
                                            ' The end strip starts past the n1 rows and kerfs. For
                                            ' a 3 x 4 grid of 600 x 400 with jufeng 4 that is x +
                                            ' 2416, leaving 2440 - 2416 = 24 of length.
                                            zuihou1Ilinshibancai(1).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                            zuihou1Ilinshibancai(1).y = zuihou1IjiY + 0
                                            zuihou1Isum = zuihou1Isum + zuihou2(zuihou1Ilinshibancai(1))

                                            ' Counting zuihou2's entries into kuaishu1 keeps x2 at
                                            ' 0 here too, so list 3 reaches the score through
                                            ' kuaishu1.
                                            For zuihou1Ikk = 0 To ypcpinY - 1
                                                If yipaiend3(zuihou1Ikk).mark > 0 Then
                                                    zuihou1Ikuaishu1 = zuihou1Ikuaishu1 + 1
                                                    zuihou1Iyipaibengin3(zuihou1Ikk) = yipaiend3(zuihou1Ikk)
                                                Else
                                                    zuihou1Ikk = ypcpinY + 1
                                                End If

                                            Next
                                            zuihou1ypyliaolin(2) = zuihou2ypyliao(0)
                                            zuihou1ypyliaolin(3) = zuihou2ypyliao(1)

                                            ' The side strip beside the grid spans only the grid's
                                            ' length, chang - yu1 - jufeng. In the example that is
                                            ' 2440 - 24 - 4 = 2412 = 4 * 600 + 3 * 4.
                                            If zuihou1Iyu > 0 And zuihou1Ibl1.chang - zuihou1Iyu1 > 0 Then
                                                zuihou1ypyliaolin(0).mark = 2
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang - zuihou1Iyu1 - jufeng
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                            End If
                                            ' Slot 1 is not written on this path. Clearing it with
                                            ' the raise to mark 1 leaves the side strip in slot 0
                                            ' and zuihou2's offcuts in slots 2 and 3.
                                            If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang - zuihou1Iyu1 >= yuliaoxianding Then
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 1
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang - zuihou1Iyu1 - jufeng
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                            End If

                                        Else
                                            If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 1
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                                If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 1
                                                    zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                    zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                    zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                    zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                                Else
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 0
                                                End If
                                            Else
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 0

                                                If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 1
                                                    zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                    zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                    zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                    zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                                Else
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 0
                                                End If
                                            End If

                                        End If
                                    Else
                                        ' When both strips are wide or both are narrow, nothing is
                                        ' filled. The strips are only recorded as offcuts, using
                                        ' the same non-overlapping rule as the failed gate.
                                        If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 1
                                            zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                            zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                            zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                            zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If
                                        Else
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 0

                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If
                                        End If


                                    End If
                                End If
                            Else
                                ' This trims the grid to the remaining demand the same way as the
                                ' forced path. The two leftover strips are then filled here with
                                ' other types.
                                If zuihou1Ikuaishu1 > cpin(zuihou1Ij).shu - zuihou1Ishu1 Then
                                    zuihou1Ikuaishu1 = cpin(zuihou1Ij).shu - zuihou1Ishu1
                                    If Int(zuihou1Ikuaishu1 / zuihou1Ishuliang) >= 1 Then
                                        zuihou1Ishuliang1 = Int(zuihou1Ikuaishu1 / zuihou1Ishuliang)
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ishuliang1
                                    Else
                                        zuihou1Ishuliang = zuihou1Ikuaishu1
                                        zuihou1Ishuliang1 = 1
                                        zuihou1Iyu = zuihou1Ibl1.kuan - (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ishuliang
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng)
                                    End If
                                End If


                                If zuihou1Ishuliang > 0 Then
                                    For zuihou1Ii = 0 To zuihou1Ishuliang - 1
                                        For zuihou1Ikk = 0 To zuihou1Ishuliang1 - 1
                                            zuihou1Isum = zuihou1Isum + cpin(zuihou1Ij).chang * cpin(zuihou1Ij).kuan
                                        Next
                                    Next
                                End If
                                ' Here kuaishu1 is the trimmed grid alone. Pieces the strip
                                ' filling places are counted in x1 and x2, which the score and the
                                ' kept count add in.
                                zuihou1Ikuaishu1 = zuihou1Ishuliang * zuihou1Ishuliang1
                                zuihoushu4biao = zuihou1Ij
                                zuihoushu4 = zuihou1Ishuliang * zuihou1Ishuliang1
                                zuihou1Ilangfei1 = 0
                                zuihou1Ilangfei2 = zuihou1langfei
                                zuihou1Iyouxian = zuihou1youxian4
                                zuihou1Iyouxian = zuihou1Iyouxian + zuihou1Ikuaishu1 * youxian(zuihou1Ij)

                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin3(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' Cut layout for this path: strip 1 is the side strip across the
                                ' full panel length. Strip 0 is the end strip beside the grid,
                                ' only as wide as the grid's n pieces and n-1 kerfs (3 * 404 - 4 =
                                ' 1208 in the example).
                                zuihou1Ilinshibancai(1).chang = zuihou1Ibl1.chang
                                zuihou1Ilinshibancai(1).kuan = zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)
                                zuihou1Ilinshibancai(1).x = zuihou1IjiX + 0
                                zuihou1Ilinshibancai(1).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng)

                                ' Example: a 3 x 4 grid of 600 x 400 on 2440 x 1220 with jufeng 4
                                ' and 9 still needed is trimmed to 3 x 3. Strip 0 is then 2440 - 3
                                ' * 604 = 628 long and 1208 wide at x + 1812. Strip 1 is 2440 long
                                ' and 8 wide at y + 1212.
                                zuihou1Ilinshibancai(0).chang = zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                zuihou1Ilinshibancai(0).kuan = zuihou1Ishuliang * (cpin(zuihou1Ij).kuan + jufeng) - jufeng
                                zuihou1Ilinshibancai(0).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).chang + jufeng)
                                zuihou1Ilinshibancai(0).y = zuihou1IjiY + 0

                                ' Strips 2 and 3 receive the parts split off strips 0 and 1 during
                                ' filling. A zero size means nothing was split.
                                zuihou1Ilinshibancai(2).chang = 0
                                zuihou1Ilinshibancai(2).kuan = 0
                                zuihou1Ilinshibancai(2).x = 0
                                zuihou1Ilinshibancai(2).y = 0

                                zuihou1Ilinshibancai(3).chang = 0
                                zuihou1Ilinshibancai(3).kuan = 0
                                zuihou1Ilinshibancai(3).x = 0
                                zuihou1Ilinshibancai(3).y = 0

                                ' x1 and x2 count the entries in candidate lists 2 and 3, and they
                                ' are also the next free index in each.
                                x1 = 0
                                x2 = 0
                                ' Each type is tried once in cdcpin order, with a grid first in
                                ' strip 0 and then in strip 1. This includes the type of the main
                                ' grid.
                                For yuan = 0 To cplei - 1
                                    m = cdcpin(yuan).mark - 1
                                    ' Only demand is checked here. Fit comes from the counts
                                    ' below, since Int((w + jufeng) / (p + jufeng)) is at least 1
                                    ' exactly when w >= p, for a positive piece side and a
                                    ' non-negative jufeng.
                                    If cpin(m).shu > 0 Then
                                        ' geshu1 is reset per type so that a type which strip 0
                                        ' does not take adds nothing to strip 1's used count.
                                        geshu1 = 0
                                        ' Example: strip 0 of 628 x 1208 and a 300 x 200 piece
                                        ' with jufeng 4 give suan1 = Int(1212 / 204) = 5 and suan2
                                        ' = Int(632 / 304) = 2. The leftovers are jiayu = 1212 Mod
                                        ' 204 - 4 = 188 and jiayu1 = 632 Mod 304 - 4 = 20.
                                        suan1 = Int((zuihou1Ilinshibancai(0).kuan + jufeng) / (cpin(m).kuan + jufeng))
                                        suan2 = Int((zuihou1Ilinshibancai(0).chang + jufeng) / (cpin(m).chang + jufeng))
                                        jiayu = (zuihou1Ilinshibancai(0).kuan + jufeng) Mod (cpin(m).kuan + jufeng) - jufeng
                                        jiayu1 = (zuihou1Ilinshibancai(0).chang + jufeng) Mod (cpin(m).chang + jufeng) - jufeng
                                        ' Unlike the main grid, only the count drops here, and
                                        ' jiayu and jiayu1 are not widened.
                                        If shoudongflag = 1 And jiayu >= shoudongmin And jiayu <= shoudongmax Then
                                            suan1 = suan1 - 1

                                        End If
                                        If shoudongflag = 1 And jiayu1 >= shoudongmin And jiayu1 <= shoudongmax Then
                                            suan2 = suan2 - 1

                                        End If
                                        If suan2 > 0 And suan1 > 0 Then
                                            mark = linshicpin(m).shu + linshicpin1(m).shu
                                            ' The grid just placed is not yet counted in
                                            ' linshicpin. For the grid's own type its count
                                            ' zuihoushu4 is added, so grid and strips together
                                            ' stay within cpin.shu.
                                            If m = zuihoushu4biao Then
                                                mark = mark + zuihoushu4
                                            End If
                                            ' Example: cpin.shu is 20, with 5 already in
                                            ' linshicpin and linshicpin1 and 9 in a main grid of
                                            ' the same type. That gives mark 14, so at most 6 more
                                            ' go into strip 0.
                                            If mark < cpin(m).shu Then
                                                geshu1 = suan2 * suan1
                                                ' Trimming here keeps full rows along chang (suan2)
                                                ' and drops columns across kuan. If fewer than one
                                                ' row's worth remains, it becomes one column of
                                                ' geshu1 pieces. Example: suan2 = 5 and suan1 = 2
                                                ' with 3 remaining gives Int(3 / 5) = 0, so suan2 =
                                                ' 3 and suan1 = 1.
                                                If geshu1 > cpin(m).shu - mark Then
                                                    geshu1 = cpin(m).shu - mark
                                                    If Int(geshu1 / suan2) >= 1 Then
                                                        suan1 = Int(geshu1 / suan2)
                                                        jiayu = zuihou1Ilinshibancai(0).kuan - (cpin(m).kuan + jufeng) * suan1
                                                    Else
                                                        suan2 = geshu1
                                                        suan1 = 1
                                                        jiayu = zuihou1Ilinshibancai(0).kuan - (cpin(m).kuan + jufeng)
                                                        jiayu1 = zuihou1Ilinshibancai(0).chang - (cpin(m).chang + jufeng) * suan2
                                                    End If

                                                End If

                                                If suan1 > 0 Then
                                                    ' The outer loop steps along chang and the inner
                                                    ' loop fills across kuan, so list 2 holds a block
                                                    ' one step along chang at a time.
                                                    For zuihou1Ii = 0 To suan2 - 1
                                                        For zuihou1Ikk = 0 To suan1 - 1
                                                            zuihou1Isum = zuihou1Isum + cpin(m).chang * cpin(m).kuan
                                                            ' Storing m + 1 keeps 0 free as the end-of-list
                                                            ' marker. Readers subtract 1 to get the cpin index
                                                            ' back.
                                                            zuihou1Iyipaibengin2(x1).mark = m + 1
                                                            ' Pieces step by chang + jufeng along x and by kuan
                                                            ' + jufeng along y from the strip's corner. flag 0
                                                            ' marks the stored orientation, and the rotated pass
                                                            ' writes 1.
                                                            zuihou1Iyipaibengin2(x1).x = zuihou1Ilinshibancai(0).x + (cpin(m).chang + jufeng) * zuihou1Ii
                                                            zuihou1Iyipaibengin2(x1).y = zuihou1Ilinshibancai(0).y + (cpin(m).kuan + jufeng) * zuihou1Ikk
                                                            zuihou1Iyipaibengin2(x1).flag = 0
                                                            x1 = x1 + 1
                                                        Next
                                                    Next

                                                End If


                                                ' This is a straight cut. The part of strip 0 beyond
                                                ' the placed block along chang, as wide as the
                                                ' block, becomes strip 2. Strip 0 keeps its full
                                                ' length and moves past the block across kuan.
                                                zuihou1Ilinshibancai(2).chang = zuihou1Ilinshibancai(0).chang - suan2 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(2).kuan = suan1 * (cpin(m).kuan + jufeng) - jufeng
                                                zuihou1Ilinshibancai(2).x = zuihou1Ilinshibancai(0).x + suan2 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(2).y = zuihou1Ilinshibancai(0).y

                                                zuihou1Ilinshibancai(0).chang = zuihou1Ilinshibancai(0).chang
                                                zuihou1Ilinshibancai(0).kuan = zuihou1Ilinshibancai(0).kuan - suan1 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(0).x = zuihou1Ilinshibancai(0).x + 0
                                                zuihou1Ilinshibancai(0).y = zuihou1Ilinshibancai(0).y + suan1 * (cpin(m).kuan + jufeng)
                                            End If
                                        End If
                                        yongsha = geshu1

                                        ' Example: strip 1 of 2440 x 8 gives suan1 = Int(12 / 204)
                                        ' = 0 for a 300 x 200 piece, so that type places nothing
                                        ' there.
                                        suan1 = Int((zuihou1Ilinshibancai(1).kuan + jufeng) / (cpin(m).kuan + jufeng))
                                        suan2 = Int((zuihou1Ilinshibancai(1).chang + jufeng) / (cpin(m).chang + jufeng))
                                        jiayu = (zuihou1Ilinshibancai(1).kuan + jufeng) Mod (cpin(m).kuan + jufeng) - jufeng
                                        jiayu1 = (zuihou1Ilinshibancai(1).chang + jufeng) Mod (cpin(m).chang + jufeng) - jufeng
                                        If shoudongflag = 1 And jiayu >= shoudongmin And jiayu <= shoudongmax Then
                                            suan1 = suan1 - 1
                                        End If
                                        If shoudongflag = 1 And jiayu1 >= shoudongmin And jiayu1 <= shoudongmax Then
                                            suan2 = suan2 - 1
                                        End If
                                        If suan2 > 0 And suan1 > 0 Then
                                            ' The used count for strip 1 adds geshu1 to the
                                            ' earlier placements and, for the main grid's type,
                                            ' zuihoushu4.
                                            yongsha = geshu1 + linshicpin(m).shu + linshicpin1(m).shu
                                            If m = zuihoushu4biao Then
                                                yongsha = yongsha + zuihoushu4
                                            End If
                                            ' This caps geshu2 at cpin.shu - yongsha. Example: the
                                            ' 6 put into strip 0 plus the 14 above gives yongsha
                                            ' 20, equal to cpin.shu 20, so strip 1 takes none of
                                            ' that type.
                                            If yongsha < cpin(m).shu Then
                                                geshu2 = suan2 * suan1
                                                If geshu2 > cpin(m).shu - yongsha Then
                                                    geshu2 = cpin(m).shu - yongsha
                                                    If Int(geshu2 / suan2) >= 1 Then
                                                        suan1 = Int(geshu2 / suan2)
                                                        jiayu = zuihou1Ilinshibancai(1).kuan - (cpin(m).kuan + jufeng) * suan1
                                                    Else
                                                        suan2 = geshu2
                                                        suan1 = 1
                                                        jiayu = zuihou1Ilinshibancai(1).kuan - (cpin(m).kuan + jufeng)
                                                        jiayu1 = zuihou1Ilinshibancai(1).chang - (cpin(m).chang + jufeng) * suan2
                                                    End If

                                                End If

                                                If suan1 > 0 Then

                                                    For zuihou1Ii = 0 To suan2 - 1
                                                        For zuihou1Ikk = 0 To suan1 - 1
                                                            zuihou1Isum = zuihou1Isum + cpin(m).chang * cpin(m).kuan
                                                            ' List 3 gets strip 1's pieces with the same 1-based
                                                            ' mark, corner-relative steps and flag 0 as list 2,
                                                            ' indexed by x2.
                                                            zuihou1Iyipaibengin3(x2).mark = m + 1
                                                            zuihou1Iyipaibengin3(x2).x = zuihou1Ilinshibancai(1).x + (cpin(m).chang + jufeng) * zuihou1Ii
                                                            zuihou1Iyipaibengin3(x2).y = zuihou1Ilinshibancai(1).y + (cpin(m).kuan + jufeng) * zuihou1Ikk
                                                            zuihou1Iyipaibengin3(x2).flag = 0
                                                            x2 = x2 + 1
                                                        Next
                                                    Next
                                                End If


                                                ' Strip 3 is split off strip 1 the same way strip 2
                                                ' is split off strip 0, and each later placement in
                                                ' strip 1 overwrites it.
                                                zuihou1Ilinshibancai(3).chang = zuihou1Ilinshibancai(1).chang - suan2 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(3).kuan = suan1 * (cpin(m).kuan + jufeng) - jufeng
                                                zuihou1Ilinshibancai(3).x = zuihou1Ilinshibancai(1).x + suan2 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(3).y = zuihou1Ilinshibancai(1).y

                                                zuihou1Ilinshibancai(1).chang = zuihou1Ilinshibancai(1).chang
                                                zuihou1Ilinshibancai(1).kuan = zuihou1Ilinshibancai(1).kuan - suan1 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(1).x = zuihou1Ilinshibancai(1).x + 0
                                                zuihou1Ilinshibancai(1).y = zuihou1Ilinshibancai(1).y + suan1 * (cpin(m).kuan + jufeng)
                                            End If
                                        End If

                                    End If
                                    ' Trying further types stops in two cases. One is when both
                                    ' working strips have a side under zuixiaobanchang. The other
                                    ' is when a split-off part (strip 2 or 3) reaches
                                    ' yuliaoxianding on both sides, so strips 0 and 1 stay as they
                                    ' are at that point. Setting yuan past cplei leaves the For.
                                    If zuihou1Ilinshibancai(0).chang < zuixiaobanchang Or zuihou1Ilinshibancai(0).kuan < zuixiaobanchang Then
                                        ' This test ends the loop only when both working strips
                                        ' have a side under zuixiaobanchang. When just one strip
                                        ' is narrow, later types can still try the other.
                                        If zuihou1Ilinshibancai(1).chang < zuixiaobanchang Or zuihou1Ilinshibancai(1).kuan < zuixiaobanchang Then
                                            yuan = cplei + 1
                                        End If
                                    End If
                                    If zuihou1Ilinshibancai(2).chang >= yuliaoxianding And zuihou1Ilinshibancai(2).kuan >= yuliaoxianding Or zuihou1Ilinshibancai(3).chang >= yuliaoxianding And zuihou1Ilinshibancai(3).kuan >= yuliaoxianding Then
                                        yuan = cplei + 1
                                    End If
                                Next
                                ' Offcut slots are filled in this order: slot 0 from strip 0, slot
                                ' 1 from strip 2, slot 2 from strip 1, slot 3 from strip 3. Only
                                ' parts with both sides at least yuliaoxianding are kept, with
                                ' mark 1. This path never sets mark 2.
                                If zuihou1Ilinshibancai(0).chang >= yuliaoxianding And zuihou1Ilinshibancai(0).kuan >= yuliaoxianding Then
                                    ' Example: strip 0 left at 628 x 188 becomes slot 0 with mark
                                    ' 1 only if yuliaoxianding is at most 188.
                                    zuihou1ypyliaolin(0).mark = 1
                                    zuihou1ypyliaolin(0).chang = zuihou1Ilinshibancai(0).chang
                                    zuihou1ypyliaolin(0).kuan = zuihou1Ilinshibancai(0).kuan
                                    zuihou1ypyliaolin(0).x = zuihou1Ilinshibancai(0).x
                                    zuihou1ypyliaolin(0).y = zuihou1Ilinshibancai(0).y
                                Else
                                    zuihou1ypyliaolin(0).mark = 0
                                End If
                                ' Strip 2 holds only the last split taken from strip 0, so an
                                ' earlier, smaller split that was overwritten does not appear as
                                ' an offcut.
                                If zuihou1Ilinshibancai(2).chang >= yuliaoxianding And zuihou1Ilinshibancai(2).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(1).mark = 1
                                    zuihou1ypyliaolin(1).chang = zuihou1Ilinshibancai(2).chang
                                    zuihou1ypyliaolin(1).kuan = zuihou1Ilinshibancai(2).kuan
                                    zuihou1ypyliaolin(1).x = zuihou1Ilinshibancai(2).x
                                    zuihou1ypyliaolin(1).y = zuihou1Ilinshibancai(2).y
                                Else
                                    zuihou1ypyliaolin(1).mark = 0
                                End If
                                If zuihou1Ilinshibancai(1).chang >= yuliaoxianding And zuihou1Ilinshibancai(1).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(2).mark = 1
                                    zuihou1ypyliaolin(2).chang = zuihou1Ilinshibancai(1).chang
                                    zuihou1ypyliaolin(2).kuan = zuihou1Ilinshibancai(1).kuan
                                    zuihou1ypyliaolin(2).x = zuihou1Ilinshibancai(1).x
                                    zuihou1ypyliaolin(2).y = zuihou1Ilinshibancai(1).y
                                Else
                                    zuihou1ypyliaolin(2).mark = 0
                                End If
                                If zuihou1Ilinshibancai(3).chang >= yuliaoxianding And zuihou1Ilinshibancai(3).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(3).mark = 1
                                    zuihou1ypyliaolin(3).chang = zuihou1Ilinshibancai(3).chang
                                    zuihou1ypyliaolin(3).kuan = zuihou1Ilinshibancai(3).kuan
                                    zuihou1ypyliaolin(3).x = zuihou1Ilinshibancai(3).x
                                    zuihou1ypyliaolin(3).y = zuihou1Ilinshibancai(3).y

                                Else
                                    zuihou1ypyliaolin(3).mark = 0
                                End If
                            End If
                            ' liyonglv is the plain ratio of piece area to panel area, and it is
                            ' what gets stored as the kept maximum. linyouhualv is what gets
                            ' compared. It adds zuihou1Ijianju for each piece fewer than the kept
                            ' layout and subtracts it for each piece more. Example: the kept
                            ' layout has 12 pieces and this one 10, jianju is 1000, sum is
                            ' 2,000,000 on 2440 x 1220 = 2,976,800. The score is 2,002,000 /
                            ' 2,976,800 = about 0.6725, against 0.6719 without the term.
                            zuihou1Iliyonglv = zuihou1Isum / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan)

                            ' The piece count in the score is kuaishu1 + x1 + x2, the same total
                            ' stored in zongkuaishu when the layout is kept.
                            zuihou1Ilinyouhualv = ((zuihou1Izongkuaishu - zuihou1Ikuaishu1 - x1 - x2) * zuihou1Ijianju + zuihou1Isum) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan)
                            ' Both are recomputed for every candidate from its own working slots.
                            houzong1 = 0
                            houhou = 0


                            ' houhou is the largest area among slots whose zuihou1ypyliaolin mark
                            ' is 1. It settles exact ties in the comparison below.
                            For zuihou1Ikk = 0 To 3
                                If zuihou1ypyliaolin(zuihou1Ikk).mark = 1 Then
                                    If zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan > houhou Then
                                        houhou = zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan
                                    End If

                                    ' houzong1 sums the areas of the mark-1 slots. Slots with mark
                                    ' 2 or 0 count toward neither houzong1 nor houhou.
                                    houzong1 = houzong1 + zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan
                                End If
                            Next
                            houzong1 = houzong1 / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) / 3

                            If moushiflag = 0 Then
                                houzong1 = 0
                                zong2 = 0
                            End If
                            ' houzong1 and zong2 are set to 0 here whatever moushiflag is. The
                            ' comparison below therefore always runs with both at 0, and zong2 is
                            ' 0 for the whole method.
                            houzong1 = 0
                            zong2 = 0

                            ' This parses as: better, Or (equal And zonghongflag = 0 And gao = 1),
                            ' Or (equal And houhou > jiacun1). gao starts at 0 and this pass only
                            ' ever sets it to 0, so the middle clause cannot hold here. Ties in
                            ' this pass are settled only by a larger biggest offcut. The equality
                            ' is an exact Single comparison.
                            If zuihou1Ilinyouhualv + houzong1 > zuihou1Imaxliyonglv + zong2 Or zuihou1Ilinyouhualv + houzong1 = zuihou1Imaxliyonglv + zong2 And zonghongflag = 0 And gao = 1 Or zuihou1Ilinyouhualv + houzong1 = zuihou1Imaxliyonglv + zong2 And houhou > jiacun1 Then

                                ' Example: two candidates both score exactly 0.75, with biggest
                                ' offcuts 300,000 and 250,000, in that order. The first sets
                                ' jiacun1 to 300,000 and the second does not replace it. In the
                                ' reverse order, the second would replace the first.
                                zong2 = houzong1
                                jiacun1 = houhou
                                ' The kept piece count becomes the reference for the jianju term
                                ' in later gates and scores.
                                zuihou1Izongkuaishu = zuihou1Ikuaishu1 + x1 + x2

                                ' The stored maximum is the plain area ratio, not the score with
                                ' the jianju term.
                                zuihou1Imaxliyonglv = zuihou1Iliyonglv
                                zongsum1 = zuihou1Isum
                                gao = 0
                                ' The old result must be cleared before the new one is written.
                                ' The new layout may have fewer entries, and the list only ends
                                ' where a mark of 0 is found.
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If yipaiend2(zuihou1Ikk).mark > 0 Then
                                        yipaiend2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' All four slots are copied, mark-0 ones too, so the whole-panel
                                ' entry set at the start, or a previously kept layout's offcuts,
                                ' are fully replaced.
                                For zuihou1Ikk = 0 To 3

                                    zuihou1ypyliao(zuihou1Ikk) = zuihou1ypyliaolin(zuihou1Ikk)

                                Next
                                ' Grid entries are written first, along chang (x) in the outer
                                ' loop and across kuan (y) in the inner loop, starting at index 0.
                                ' zuihou1In ends at the grid count.
                                zuihou1In = 0
                                ' Example: a 3 x 4 grid of 600 x 400 at (X, Y) with jufeng 4 gives
                                ' 12 entries, at x = X, X + 604, X + 1208, X + 1812 and y = Y, Y +
                                ' 404, Y + 808.
                                For zuihou1Ii = 0 To zuihou1Ishuliang1 - 1
                                    For zuihou1Ikk = 0 To zuihou1Ishuliang - 1
                                        yipaiend2(zuihou1In).mark = zuihou1Ij + 1
                                        yipaiend2(zuihou1In).x = zuihou1IjiX + (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ii
                                        yipaiend2(zuihou1In).y = zuihou1IjiY + (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ikk
                                        yipaiend2(zuihou1In).flag = 0
                                        zuihou1In = zuihou1In + 1
                                    Next
                                Next
                                ' zuihoushu5biao and zuihoushu5 hold the kept grid's type and
                                ' count, while zuihoushu4 and zuihoushu4biao follow whichever type
                                ' is being tried.
                                zuihoushu5biao = zuihoushu4biao
                                zuihoushu5 = zuihoushu4
                                ' List 2 is appended after the grid. zuihoushu6 becomes its entry
                                ' count and zuihoushu6biao the type of its last entry. At the end
                                ' marker, zuihou1In advances by the number copied so list 3 lands
                                ' right after.
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        ' List 2 entries keep the order in which zuihou2 or the
                                        ' strip filling produced them.
                                        yipaiend2(zuihou1Ikk + zuihou1In) = zuihou1Iyipaibengin2(zuihou1Ikk)
                                        zuihoushu6 = zuihou1Ikk + 1
                                        zuihoushu6biao = zuihou1Iyipaibengin2(zuihou1Ikk).mark - 1

                                    Else
                                        zuihou1In = zuihou1In + zuihou1Ikk
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' List 3 is appended after list 2, with zuihoushu7 and
                                ' zuihoushu7biao set the same way.
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        yipaiend2(zuihou1Ikk + zuihou1In) = zuihou1Iyipaibengin3(zuihou1Ikk)
                                        zuihoushu7 = zuihou1Ikk + 1
                                        zuihoushu7biao = zuihou1Iyipaibengin3(zuihou1Ikk).mark - 1
                                    Else
                                        zuihou1In = zuihou1In + zuihou1Ikk
                                        zuihou1Ikk = ypcpinY + 1
                                    End If

                                Next

                            End If
                        End If
                    End If
                End If
            Next
        End If
        '*********************************************************************************************************************************************************
        If zuihou1Ibl1.chang > 0 And zuihou1Ibl1.kuan > 0 And xuanzhuanflag = 0 And banyuxuanzhanflag = "False" Then
            For zuihou1Im = 0 To cplei - 1
                ' bolitingzhi is checked before each rotated type as well. A stop between types
                ' keeps whatever either pass has kept by then.
                If bolitingzhi = 0 Then
                    Exit For
                End If
                zuihou1Ij = cdcpin(zuihou1Im).mark - 1
                ' Unlike the normal pass, zuihoushu4 is not reset per type here, but every read of
                ' it below comes after this type has set it.
                zuihou1ypyliaolin(0).mark = 0
                zuihou1ypyliaolin(1).mark = 0
                zuihou1ypyliaolin(2).mark = 0
                zuihou1ypyliaolin(3).mark = 0
                ' Turned fit: the piece's kuan runs along the panel's chang and its chang across
                ' the panel's kuan, and types whose yesno is not "False" are left out. Example:
                ' 600 x 400 fits 2440 x 1220 turned, since 400 <= 2440 and 600 <= 1220.
                If cpin(zuihou1Ij).kuan <= zuihou1Ibl1.chang And cpin(zuihou1Ij).chang <= zuihou1Ibl1.kuan And cpin(zuihou1Ij).shu > 0 And cpin(zuihou1Ij).yesno = "False" Then
                    ' The counting is the same as in the normal pass, with the piece turned.
                    ' Example: 2440 x 1220 panel, 600 x 400 piece, jufeng 4. Across kuan, Int(1224
                    ' / 604) = 2 with 1224 Mod 604 - 4 = 12 left. Along chang, Int(2444 / 404) = 6
                    ' with 16 left.
                    zuihou1Ishuliang = Int((zuihou1Ibl1.kuan + jufeng) / (cpin(zuihou1Ij).chang + jufeng))
                    zuihou1Ishuliang1 = Int((zuihou1Ibl1.chang + jufeng) / (cpin(zuihou1Ij).kuan + jufeng))
                    zuihou1Iyu = (zuihou1Ibl1.kuan + jufeng) Mod (cpin(zuihou1Ij).chang + jufeng) - jufeng
                    zuihou1Iyu1 = (zuihou1Ibl1.chang + jufeng) Mod (cpin(zuihou1Ij).kuan + jufeng) - jufeng

                    ' The shoudong step works as in the normal pass, but the widths added back are
                    ' the turned sides: chang across kuan and kuan along chang. Example: yu = 12
                    ' inside the range becomes 12 + 604 = 616, with one column fewer.
                    If shoudongflag = 1 And zuihou1Iyu >= shoudongmin And zuihou1Iyu <= shoudongmax Then
                        zuihou1Ishuliang = zuihou1Ishuliang - 1
                        zuihou1Iyu = zuihou1Iyu + cpin(zuihou1Ij).chang + jufeng
                    End If
                    If shoudongflag = 1 And zuihou1Iyu1 >= shoudongmin And zuihou1Iyu1 <= shoudongmax Then
                        zuihou1Ishuliang1 = zuihou1Ishuliang1 - 1
                        zuihou1Iyu1 = zuihou1Iyu1 + cpin(zuihou1Ij).kuan + jufeng
                    End If

                    If zuihou1Ishuliang1 > 0 And zuihou1Ishuliang > 0 Then

                        zuihou1Isum = 0
                        zuihou1Ishu1 = linshicpin(zuihou1Ij).shu + linshicpin1(zuihou1Ij).shu
                        ' Demand is counted per type, not per orientation, so turned and unturned
                        ' pieces of a type draw on the same cpin.shu.
                        If zuihou1Ishu1 < cpin(zuihou1Ij).shu Then
                            zuihou1Ikuaishu1 = zuihou1Ishuliang1 * zuihou1Ishuliang

                            ' Example: the turned 2 x 6 grid holds 12. With 20 still needed this
                            ' path is taken, while with 8 needed it is reached only through the
                            ' forced pair.
                            If zuihou1Ikuaishu1 <= cpin(zuihou1Ij).shu - zuihou1Ishu1 Or zuihou1xunflag > 20 And zuihou2flag = 0 Then
                                ' The trim keeps the columns across kuan and recomputes the
                                ' leftovers with the turned sides. Example: 2 columns x 6 rows
                                ' with 5 remaining gives Int(5 / 2) = 2 rows and 4 pieces, and yu1
                                ' = 2440 - 2 * 404 = 1632.
                                If zuihou1Ikuaishu1 > cpin(zuihou1Ij).shu - zuihou1Ishu1 Then
                                    zuihou1Ikuaishu1 = cpin(zuihou1Ij).shu - zuihou1Ishu1
                                    If Int(zuihou1Ikuaishu1 / zuihou1Ishuliang) >= 1 Then
                                        zuihou1Ishuliang1 = Int(zuihou1Ikuaishu1 / zuihou1Ishuliang)
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ishuliang1
                                    Else
                                        ' With 1 remaining, which is less than one row, the grid
                                        ' becomes a single piece: yu = 1220 - 604 = 616 and yu1 =
                                        ' 2440 - 404 = 2036.
                                        zuihou1Ishuliang = zuihou1Ikuaishu1
                                        zuihou1Ishuliang1 = 1
                                        zuihou1Iyu = zuihou1Ibl1.kuan - (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ishuliang
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).kuan + jufeng)
                                    End If
                                End If


                                ' Turning does not change a piece's area, so each grid piece adds
                                ' chang * kuan as before.
                                If zuihou1Ishuliang > 0 Then
                                    For zuihou1Ii = 0 To zuihou1Ishuliang - 1
                                        For zuihou1Ikk = 0 To zuihou1Ishuliang1 - 1
                                            zuihou1Isum = zuihou1Isum + cpin(zuihou1Ij).chang * cpin(zuihou1Ij).kuan
                                        Next
                                    Next
                                End If



                                zuihou1Ikuaishu1 = zuihou1Ishuliang * zuihou1Ishuliang1
                                zuihoushu4biao = zuihou1Ij
                                zuihoushu4 = zuihou1Ishuliang * zuihou1Ishuliang1

                                zuihou1Ilangfei1 = 0
                                x1 = 0
                                x2 = 0
                                ' langfei2 and youxian start again from the arguments for each
                                ' type, so one type's waste and priority never add to the next
                                ' type's.
                                zuihou1Ilangfei2 = zuihou1langfei
                                zuihou1Iyouxian = zuihou1youxian4

                                zuihou1Iyouxian = zuihou1Iyouxian + zuihou1Ikuaishu1 * youxian(zuihou1Ij)

                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next

                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin3(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' This pass uses strict < for the narrow strip here and at the
                                ' mirror case. The normal pass uses <=, so a strip exactly
                                ' zuixiaobanchang wide falls into different cases in the two
                                ' passes.
                                If zuihou1Iyu >= zuixiaobanchang And zuihou1Iyu1 < zuixiaobanchang Then
                                    ' Example: the turned 2 x 6 grid of 600 x 400 on 2440 x 1220
                                    ' with jufeng 4 has yu1 = 16. The waste is therefore (2440 - 6
                                    ' * 404) * (2 * 604) = 16 * 1208 = 19328.
                                    zuihou1Ilangfei1 = (zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)) * (zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng))
                                    zuihou1Ilangfei2 = zuihou1Ilangfei2 + zuihou1Ilangfei1
                                    ' This is the same gate as in the normal pass. A rotated
                                    ' candidate is weighed against the same zuihou1maxliyonglv
                                    ' argument and against the maximum kept so far, which may come
                                    ' from the normal pass.
                                    If 1 - zuihou1Ilangfei2 / (zuihou1bancai.chang * zuihou1bancai.kuan) + zuihou1Iyouxian + jiashanghenxiao >= zuihou1maxliyonglv + zuihou1youxian2 And 1 - ((zuihou1Ikuaishu1 - zuihou1Izongkuaishu) * zuihou1Ijianju + zuihou1Ilangfei1) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) + jiashanghenxiao >= zuihou1Imaxliyonglv Or moushiflag = 1 Then
                                        ' The side strip keeps the full panel length. Its width is
                                        ' kuan minus n turned chang widths with kerfs, 1220 - 2 *
                                        ' 604 = 12 in the example, starting at y + 1208.
                                        zuihou1Ilinshibancai(0).chang = zuihou1Ibl1.chang
                                        zuihou1Ilinshibancai(0).kuan = zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                        zuihou1Ilinshibancai(0).x = zuihou1IjiX + 0
                                        zuihou1Ilinshibancai(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)

                                        ' zuihou2 gets the strip like any panel. Its placements
                                        ' and offcuts come back through yipaiend3 and
                                        ' zuihou2ypyliao as in the normal pass, with pieces
                                        ' counted into kuaishu1 so that x1 stays 0.
                                        zuihou1Isum = zuihou1Isum + zuihou2(zuihou1Ilinshibancai(0))
                                        For zuihou1Ikk = 0 To ypcpinY - 1
                                            If yipaiend3(zuihou1Ikk).mark > 0 Then
                                                zuihou1Ikuaishu1 = zuihou1Ikuaishu1 + 1
                                                zuihou1Iyipaibengin2(zuihou1Ikk) = yipaiend3(zuihou1Ikk)
                                            Else
                                                zuihou1Ikk = ypcpinY + 1
                                            End If
                                        Next
                                        zuihou1ypyliaolin(0) = zuihou2ypyliao(0)
                                        zuihou1ypyliaolin(1) = zuihou2ypyliao(1)

                                        ' The end strip beside the grid is yu1 long and kuan - yu
                                        ' - jufeng wide, starting past n1 turned kuan widths. In
                                        ' the example that is 16 x 1204 at x + 2424, where 1204 =
                                        ' 2 * 600 + 4.
                                        If zuihou1Iyu1 > 0 And zuihou1Ibl1.kuan - zuihou1Iyu > 0 Then
                                            zuihou1ypyliaolin(2).mark = 2
                                            zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                            zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                            zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                            zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                        End If
                                        If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                            zuihou1ypyliaolin(3).mark = 0
                                            zuihou1ypyliaolin(2).mark = 1
                                            zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                            zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                            zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                            zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                        End If

                                    Else
                                        If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 1
                                            zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                            zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                            zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                            ' The side strip starts past n turned chang widths
                                            ' with kerfs, y + 1208 for the 2-column example.
                                            zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0

                                            End If
                                        Else
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 0

                                            ' With the side strip not kept, slot 2 spans the whole
                                            ' panel width from x + n1 * (kuan + jufeng), covering
                                            ' the narrow side strip too.
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If

                                        End If


                                    End If
                                Else
                                    If zuihou1Iyu < zuixiaobanchang And zuihou1Iyu1 >= zuixiaobanchang Then
                                        ' Example: yu = 12 beside 6 turned rows gives 12 * (6 *
                                        ' 404) = 29088.
                                        zuihou1Ilangfei1 = (zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)) * (zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng))
                                        zuihou1Ilangfei2 = zuihou1Ilangfei2 + zuihou1Ilangfei1
                                        If 1 - zuihou1Ilangfei2 / (zuihou1bancai.chang * zuihou1bancai.kuan) + zuihou1Iyouxian + jiashanghenxiao >= zuihou1maxliyonglv + zuihou1youxian2 And 1 - ((zuihou1Ikuaishu1 - zuihou1Izongkuaishu) * zuihou1Ijianju + zuihou1Ilangfei1) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) + jiashanghenxiao >= zuihou1Imaxliyonglv Or moushiflag = 1 Then
                                            ' The end strip spans the full width past n1 turned
                                            ' kuan steps: 2440 - 2424 = 16 long and 1220 wide at x
                                            ' + 2424 in the example.
                                            zuihou1Ilinshibancai(1).chang = zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                            zuihou1Ilinshibancai(1).kuan = zuihou1Ibl1.kuan
                                            zuihou1Ilinshibancai(1).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                            zuihou1Ilinshibancai(1).y = zuihou1IjiY + 0
                                            ' zuihou2's placements from the full-width end strip
                                            ' go to list 3, as in the normal mirror case, and are
                                            ' counted into kuaishu1.
                                            zuihou1Isum = zuihou1Isum + zuihou2(zuihou1Ilinshibancai(1))
                                            For zuihou1Ikk = 0 To ypcpinY - 1
                                                If yipaiend3(zuihou1Ikk).mark > 0 Then
                                                    zuihou1Ikuaishu1 = zuihou1Ikuaishu1 + 1
                                                    zuihou1Iyipaibengin3(zuihou1Ikk) = yipaiend3(zuihou1Ikk)
                                                Else
                                                    zuihou1Ikk = ypcpinY + 1
                                                End If

                                            Next
                                            ' Here zuihou2's offcuts take slots 2 and 3, and slot
                                            ' 0 is left for the side strip beside the grid.
                                            zuihou1ypyliaolin(2) = zuihou2ypyliao(0)
                                            zuihou1ypyliaolin(3) = zuihou2ypyliao(1)
                                            ' The side strip beside the grid is as long as the
                                            ' grid's rows, 2440 - 16 - 4 = 2420 = 6 * 400 + 5 * 4,
                                            ' and 12 wide at y + 1208.
                                            If zuihou1Iyu > 0 And zuihou1Ibl1.chang - zuihou1Iyu1 > 0 Then
                                                zuihou1ypyliaolin(0).mark = 2
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang - zuihou1Iyu1 - jufeng
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                            End If
                                            If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang - zuihou1Iyu1 >= yuliaoxianding Then
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 1
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang - zuihou1Iyu1 - jufeng
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                            End If

                                        Else
                                            If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 1
                                                zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                                zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                                zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                                zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                                If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 1
                                                    zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                    zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                    zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                    zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                                Else
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 0
                                                End If

                                            Else
                                                zuihou1ypyliaolin(1).mark = 0
                                                zuihou1ypyliaolin(0).mark = 0

                                                If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 1
                                                    zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                    zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                    zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                    zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                                Else
                                                    zuihou1ypyliaolin(3).mark = 0
                                                    zuihou1ypyliaolin(2).mark = 0
                                                End If
                                            End If

                                        End If
                                    Else
                                        If zuihou1Iyu >= yuliaoxianding And zuihou1Ibl1.chang >= yuliaoxianding Then
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 1
                                            zuihou1ypyliaolin(0).chang = zuihou1Ibl1.chang
                                            zuihou1ypyliaolin(0).kuan = zuihou1Iyu
                                            zuihou1ypyliaolin(0).x = zuihou1IjiX + 0
                                            zuihou1ypyliaolin(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan - zuihou1Iyu >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan - zuihou1Iyu - jufeng
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If

                                        Else
                                            zuihou1ypyliaolin(1).mark = 0
                                            zuihou1ypyliaolin(0).mark = 0

                                            If zuihou1Iyu1 >= yuliaoxianding And zuihou1Ibl1.kuan >= yuliaoxianding Then
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 1
                                                zuihou1ypyliaolin(2).chang = zuihou1Iyu1
                                                zuihou1ypyliaolin(2).kuan = zuihou1Ibl1.kuan
                                                zuihou1ypyliaolin(2).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                                zuihou1ypyliaolin(2).y = zuihou1IjiY + 0
                                            Else
                                                zuihou1ypyliaolin(3).mark = 0
                                                zuihou1ypyliaolin(2).mark = 0
                                            End If
                                        End If


                                    End If
                                End If


                            Else


                                ' On this path the grid always exceeds the remaining demand, so
                                ' the count is always trimmed, keeping the columns across kuan as
                                ' in the forced path.
                                If zuihou1Ikuaishu1 > cpin(zuihou1Ij).shu - zuihou1Ishu1 Then
                                    zuihou1Ikuaishu1 = cpin(zuihou1Ij).shu - zuihou1Ishu1
                                    If Int(zuihou1Ikuaishu1 / zuihou1Ishuliang) >= 1 Then
                                        zuihou1Ishuliang1 = Int(zuihou1Ikuaishu1 / zuihou1Ishuliang)
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ishuliang1
                                    Else
                                        zuihou1Ishuliang = zuihou1Ikuaishu1
                                        zuihou1Ishuliang1 = 1
                                        zuihou1Iyu = zuihou1Ibl1.kuan - (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ishuliang
                                        zuihou1Iyu1 = zuihou1Ibl1.chang - (cpin(zuihou1Ij).chang + jufeng)
                                    End If
                                End If


                                If zuihou1Ishuliang > 0 Then
                                    For zuihou1Ii = 0 To zuihou1Ishuliang - 1
                                        For zuihou1Ikk = 0 To zuihou1Ishuliang1 - 1
                                            zuihou1Isum = zuihou1Isum + cpin(zuihou1Ij).chang * cpin(zuihou1Ij).kuan
                                        Next
                                    Next
                                End If
                                zuihou1Ikuaishu1 = zuihou1Ishuliang * zuihou1Ishuliang1
                                zuihoushu4biao = zuihou1Ij
                                zuihoushu4 = zuihou1Ishuliang * zuihou1Ishuliang1
                                zuihou1Ilangfei1 = 0
                                zuihou1Ilangfei2 = zuihou1langfei
                                zuihou1Iyouxian = zuihou1youxian4
                                zuihou1Iyouxian = zuihou1Iyouxian + zuihou1Ikuaishu1 * youxian(zuihou1Ij)

                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        zuihou1Iyipaibengin3(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                ' The cuts here run the other way from the normal pass. Strip 0 is
                                ' the side strip beside the grid, only as long as the grid's n1
                                ' pieces and n1-1 kerfs. Strip 1 is the end strip across the full
                                ' panel width.
                                zuihou1Ilinshibancai(0).chang = zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng) - jufeng
                                ' Example: a turned 2 x 6 grid trimmed to 8 pieces keeps 2 columns
                                ' and 4 rows. Strip 0 is then 4 * 404 - 4 = 1612 long and 1220 - 2
                                ' * 604 = 12 wide, at y + 1208.
                                zuihou1Ilinshibancai(0).kuan = zuihou1Ibl1.kuan - zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                zuihou1Ilinshibancai(0).x = zuihou1IjiX + 0
                                zuihou1Ilinshibancai(0).y = zuihou1IjiY + zuihou1Ishuliang * (cpin(zuihou1Ij).chang + jufeng)
                                ' In that example strip 1 is 2440 - 4 * 404 = 824 long and the
                                ' full 1220 wide, at x + 1616.
                                zuihou1Ilinshibancai(1).chang = zuihou1Ibl1.chang - zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                zuihou1Ilinshibancai(1).kuan = zuihou1Ibl1.kuan
                                zuihou1Ilinshibancai(1).x = zuihou1IjiX + zuihou1Ishuliang1 * (cpin(zuihou1Ij).kuan + jufeng)
                                zuihou1Ilinshibancai(1).y = zuihou1IjiY + 0
                                zuihou1Ilinshibancai(2).chang = 0
                                zuihou1Ilinshibancai(2).kuan = 0
                                zuihou1Ilinshibancai(2).x = 0
                                zuihou1Ilinshibancai(2).y = 0
                                zuihou1Ilinshibancai(3).chang = 0
                                zuihou1Ilinshibancai(3).kuan = 0
                                zuihou1Ilinshibancai(3).x = 0
                                zuihou1Ilinshibancai(3).y = 0
                                x1 = 0
                                x2 = 0
                                ' The strip filling here walks kdcpin order and uses only types
                                ' with yesno = "False", all turned.
                                For yuan = 0 To cplei - 1
                                    m = kdcpin(yuan).mark - 1
                                    ' Only types with yesno equal to "False" are used, the same
                                    ' filter as the main grid. Fit again follows from the counts
                                    ' being positive.
                                    If cpin(m).shu > 0 And cpin(m).yesno = "False" Then
                                        geshu1 = 0
                                        ' Turned counts: across kuan by chang + jufeng, along
                                        ' chang by kuan + jufeng. Example: strip 0 of 1612 x 12
                                        ' gives suan1 = Int(16 / 304) = 0 for a 300 x 200 piece,
                                        ' so nothing goes into it.
                                        suan1 = Int((zuihou1Ilinshibancai(0).kuan + jufeng) / (cpin(m).chang + jufeng))
                                        suan2 = Int((zuihou1Ilinshibancai(0).chang + jufeng) / (cpin(m).kuan + jufeng))
                                        jiayu = (zuihou1Ilinshibancai(0).kuan + jufeng) Mod (cpin(m).chang + jufeng) - jufeng
                                        jiayu1 = (zuihou1Ilinshibancai(0).chang + jufeng) Mod (cpin(m).kuan + jufeng) - jufeng


                                        If shoudongflag = 1 And jiayu >= shoudongmin And jiayu <= shoudongmax Then
                                            suan1 = suan1 - 1
                                        End If
                                        If shoudongflag = 1 And jiayu1 >= shoudongmin And jiayu1 <= shoudongmax Then
                                            suan2 = suan2 - 1
                                        End If
                                        If suan2 > 0 And suan1 > 0 Then
                                            mark = linshicpin(m).shu + linshicpin1(m).shu
                                            If m = zuihoushu4biao Then
                                                mark = mark + zuihoushu4
                                            End If
                                            If mark < cpin(m).shu Then
                                                geshu1 = suan2 * suan1

                                                If geshu1 > cpin(m).shu - mark Then
                                                    geshu1 = cpin(m).shu - mark
                                                    ' This trim keeps full columns across kuan (suan1)
                                                    ' and drops rows along chang, the opposite of the
                                                    ' normal pass's strip filling.
                                                    If Int(geshu1 / suan1) >= 1 Then
                                                        ' Example: suan1 = 4 and suan2 = 4 with 10 remaining
                                                        ' gives suan2 = Int(10 / 4) = 2, so 8 pieces go in
                                                        ' as 2 steps along chang of 4 across.
                                                        suan2 = Int(geshu1 / suan1)
                                                        jiayu1 = zuihou1Ilinshibancai(0).chang - (cpin(m).kuan + jufeng) * suan2
                                                    Else
                                                        ' With fewer than suan1 remaining, they go in as a
                                                        ' single step along chang: suan1 becomes the
                                                        ' remaining count and suan2 is 1.
                                                        suan1 = geshu1
                                                        suan2 = 1
                                                        jiayu = zuihou1Ilinshibancai(0).kuan - (cpin(m).chang + jufeng) * suan1
                                                        jiayu1 = zuihou1Ilinshibancai(0).chang - (cpin(m).kuan + jufeng)
                                                    End If
                                                End If
                                                If suan1 > 0 Then
                                                    For zuihou1Ii = 0 To suan2 - 1
                                                        For zuihou1Ikk = 0 To suan1 - 1
                                                            zuihou1Isum = zuihou1Isum + cpin(m).chang * cpin(m).kuan
                                                            ' Turned entries step by kuan + jufeng along x and
                                                            ' by chang + jufeng along y from the strip's corner.
                                                            zuihou1Iyipaibengin2(x1).mark = m + 1
                                                            zuihou1Iyipaibengin2(x1).x = zuihou1Ilinshibancai(0).x + (cpin(m).kuan + jufeng) * zuihou1Ii
                                                            zuihou1Iyipaibengin2(x1).y = zuihou1Ilinshibancai(0).y + (cpin(m).chang + jufeng) * zuihou1Ikk
                                                            zuihou1Iyipaibengin2(x1).flag = 1
                                                            x1 = x1 + 1
                                                        Next
                                                    Next
                                                End If


                                                ' Strip 2 is the part of strip 0 beyond the block
                                                ' along chang, as wide as the block's turned span.
                                                ' Strip 0 then keeps its length and moves past the
                                                ' block across kuan.
                                                zuihou1Ilinshibancai(2).chang = zuihou1Ilinshibancai(0).chang - suan2 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(2).kuan = suan1 * (cpin(m).chang + jufeng) - jufeng
                                                zuihou1Ilinshibancai(2).x = zuihou1Ilinshibancai(0).x + suan2 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(2).y = zuihou1Ilinshibancai(0).y

                                                zuihou1Ilinshibancai(0).chang = zuihou1Ilinshibancai(0).chang
                                                zuihou1Ilinshibancai(0).kuan = zuihou1Ilinshibancai(0).kuan - suan1 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(0).x = zuihou1Ilinshibancai(0).x + 0
                                                zuihou1Ilinshibancai(0).y = zuihou1Ilinshibancai(0).y + suan1 * (cpin(m).chang + jufeng)
                                            End If
                                        End If
                                        yongsha = geshu1

                                        ' Example: strip 1 of 824 x 1220 and a 300 x 200 piece
                                        ' give suan1 = Int(1224 / 304) = 4 and suan2 = Int(828 /
                                        ' 204) = 4. The leftovers are jiayu = 1224 Mod 304 - 4 = 4
                                        ' and jiayu1 = 828 Mod 204 - 4 = 8.
                                        suan1 = Int((zuihou1Ilinshibancai(1).kuan + jufeng) / (cpin(m).chang + jufeng))
                                        suan2 = Int((zuihou1Ilinshibancai(1).chang + jufeng) / (cpin(m).kuan + jufeng))
                                        jiayu = (zuihou1Ilinshibancai(1).kuan + jufeng) Mod (cpin(m).chang + jufeng) - jufeng
                                        jiayu1 = (zuihou1Ilinshibancai(1).chang + jufeng) Mod (cpin(m).kuan + jufeng) - jufeng


                                        If shoudongflag = 1 And jiayu >= shoudongmin And jiayu <= shoudongmax Then
                                            suan1 = suan1 - 1
                                        End If
                                        If shoudongflag = 1 And jiayu1 >= shoudongmin And jiayu1 <= shoudongmax Then
                                            suan2 = suan2 - 1
                                        End If
                                        If suan2 > 0 And suan1 > 0 Then
                                            yongsha = geshu1 + linshicpin(m).shu + linshicpin1(m).shu
                                            If m = zuihoushu4biao Then
                                                yongsha = yongsha + zuihoushu4
                                            End If
                                            If yongsha < cpin(m).shu Then
                                                geshu2 = suan2 * suan1
                                                If geshu2 > cpin(m).shu - yongsha Then
                                                    geshu2 = cpin(m).shu - yongsha
                                                    ' The trim keeps full columns across kuan, as in
                                                    ' strip 0. With suan1 = 4 and 10 remaining it gives
                                                    ' suan2 = 2 and 8 pieces.
                                                    If Int(geshu2 / suan1) >= 1 Then
                                                        suan2 = Int(geshu2 / suan1)
                                                        jiayu1 = zuihou1Ilinshibancai(1).chang - (cpin(m).kuan + jufeng) * suan2
                                                    Else
                                                        suan1 = geshu2
                                                        suan2 = 1
                                                        jiayu = zuihou1Ilinshibancai(1).kuan - (cpin(m).chang + jufeng) * suan2
                                                        jiayu1 = zuihou1Ilinshibancai(1).chang - (cpin(m).kuan + jufeng)
                                                    End If
                                                End If


                                                If suan1 > 0 Then
                                                    For zuihou1Ii = 0 To suan2 - 1
                                                        For zuihou1Ikk = 0 To suan1 - 1
                                                            zuihou1Isum = zuihou1Isum + cpin(m).chang * cpin(m).kuan
                                                            zuihou1Iyipaibengin3(x2).mark = m + 1
                                                            zuihou1Iyipaibengin3(x2).x = zuihou1Ilinshibancai(1).x + (cpin(m).kuan + jufeng) * zuihou1Ii
                                                            zuihou1Iyipaibengin3(x2).y = zuihou1Ilinshibancai(1).y + (cpin(m).chang + jufeng) * zuihou1Ikk
                                                            zuihou1Iyipaibengin3(x2).flag = 1
                                                            x2 = x2 + 1
                                                        Next
                                                    Next
                                                End If

                                                ' Example: a 4 x 4 block of turned 300 x 200 in
                                                ' strip 1 of 824 x 1220 leaves strip 3 at 824 - 816
                                                ' = 8 long and 4 * 304 - 4 = 1212 wide, at x + 816.
                                                ' Strip 1 narrows to 1220 - 1216 = 4 at y + 1216.
                                                zuihou1Ilinshibancai(3).chang = zuihou1Ilinshibancai(1).chang - suan2 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(3).kuan = suan1 * (cpin(m).chang + jufeng) - jufeng
                                                zuihou1Ilinshibancai(3).x = zuihou1Ilinshibancai(1).x + suan2 * (cpin(m).kuan + jufeng)
                                                zuihou1Ilinshibancai(3).y = zuihou1Ilinshibancai(1).y

                                                zuihou1Ilinshibancai(1).chang = zuihou1Ilinshibancai(1).chang
                                                zuihou1Ilinshibancai(1).kuan = zuihou1Ilinshibancai(1).kuan - suan1 * (cpin(m).chang + jufeng)
                                                zuihou1Ilinshibancai(1).x = zuihou1Ilinshibancai(1).x + 0
                                                zuihou1Ilinshibancai(1).y = zuihou1Ilinshibancai(1).y + suan1 * (cpin(m).chang + jufeng)
                                            End If
                                        End If
                                    End If
                                    ' The stop rules match the normal pass and are checked on the
                                    ' turned strips. In the example, strip 0 at 12 wide stops
                                    ' further types once strip 1 also has a side under
                                    ' zuixiaobanchang, assuming zuixiaobanchang is above 12.
                                    If zuihou1Ilinshibancai(0).chang < zuixiaobanchang Or zuihou1Ilinshibancai(0).kuan < zuixiaobanchang Then
                                        If zuihou1Ilinshibancai(1).chang < zuixiaobanchang Or zuihou1Ilinshibancai(1).kuan < zuixiaobanchang Then
                                            yuan = cplei + 1
                                        End If
                                    End If
                                    If zuihou1Ilinshibancai(2).chang >= yuliaoxianding And zuihou1Ilinshibancai(2).kuan >= yuliaoxianding Or zuihou1Ilinshibancai(3).chang >= yuliaoxianding And zuihou1Ilinshibancai(3).kuan >= yuliaoxianding Then
                                        yuan = cplei + 1
                                    End If
                                Next
                                If zuihou1Ilinshibancai(0).chang >= yuliaoxianding And zuihou1Ilinshibancai(0).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(0).mark = 1
                                    zuihou1ypyliaolin(0).chang = zuihou1Ilinshibancai(0).chang
                                    zuihou1ypyliaolin(0).kuan = zuihou1Ilinshibancai(0).kuan
                                    zuihou1ypyliaolin(0).x = zuihou1Ilinshibancai(0).x
                                    zuihou1ypyliaolin(0).y = zuihou1Ilinshibancai(0).y
                                Else
                                    zuihou1ypyliaolin(0).mark = 0
                                End If
                                If zuihou1Ilinshibancai(2).chang >= yuliaoxianding And zuihou1Ilinshibancai(2).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(1).mark = 1
                                    zuihou1ypyliaolin(1).chang = zuihou1Ilinshibancai(2).chang
                                    zuihou1ypyliaolin(1).kuan = zuihou1Ilinshibancai(2).kuan
                                    zuihou1ypyliaolin(1).x = zuihou1Ilinshibancai(2).x
                                    zuihou1ypyliaolin(1).y = zuihou1Ilinshibancai(2).y
                                Else
                                    zuihou1ypyliaolin(1).mark = 0
                                End If
                                If zuihou1Ilinshibancai(1).chang >= yuliaoxianding And zuihou1Ilinshibancai(1).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(2).mark = 1
                                    zuihou1ypyliaolin(2).chang = zuihou1Ilinshibancai(1).chang
                                    zuihou1ypyliaolin(2).kuan = zuihou1Ilinshibancai(1).kuan
                                    zuihou1ypyliaolin(2).x = zuihou1Ilinshibancai(1).x
                                    zuihou1ypyliaolin(2).y = zuihou1Ilinshibancai(1).y
                                Else
                                    zuihou1ypyliaolin(2).mark = 0
                                End If
                                If zuihou1Ilinshibancai(3).chang >= yuliaoxianding And zuihou1Ilinshibancai(3).kuan >= yuliaoxianding Then
                                    zuihou1ypyliaolin(3).mark = 1
                                    zuihou1ypyliaolin(3).chang = zuihou1Ilinshibancai(3).chang
                                    zuihou1ypyliaolin(3).kuan = zuihou1Ilinshibancai(3).kuan
                                    zuihou1ypyliaolin(3).x = zuihou1Ilinshibancai(3).x
                                    zuihou1ypyliaolin(3).y = zuihou1Ilinshibancai(3).y
                                Else
                                    zuihou1ypyliaolin(3).mark = 0
                                End If
                            End If


                            ' Scoring matches the normal pass, so normal and rotated candidates
                            ' are compared on one scale against one kept maximum.
                            zuihou1Iliyonglv = zuihou1Isum / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan)

                            zuihou1Ilinyouhualv = ((zuihou1Izongkuaishu - zuihou1Ikuaishu1 - x1 - x2) * zuihou1Ijianju + zuihou1Isum) / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan)

                            houzong1 = 0
                            houhou = 0


                            For zuihou1Ikk = 0 To 3
                                If zuihou1ypyliaolin(zuihou1Ikk).mark = 1 Then
                                    If zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan > houhou Then
                                        houhou = zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan
                                    End If
                                    houzong1 = houzong1 + zuihou1ypyliaolin(zuihou1Ikk).chang * zuihou1ypyliaolin(zuihou1Ikk).kuan
                                End If
                            Next
                            houzong1 = houzong1 / (zuihou1Inowbancai.chang * zuihou1Inowbancai.kuan) / 3

                            If moushiflag = 0 Then
                                houzong1 = 0
                                zong2 = 0
                            End If

                            houzong1 = 0
                            zong2 = 0

                            ' In this pass a rotated layout also replaces an equal-scoring one
                            ' when zonghongflag = 1 and gao = 0. gao = 0 means the kept layout
                            ' came from the normal pass, or nothing has been kept. After a rotated
                            ' layout is kept, gao = 1 stops further rotated ties from replacing
                            ' it.
                            If zuihou1Ilinyouhualv + houzong1 > zuihou1Imaxliyonglv + zong2 Or zuihou1Ilinyouhualv + houzong1 = zuihou1Imaxliyonglv + zong2 And zonghongflag = 1 And gao = 0 Or zuihou1Ilinyouhualv + houzong1 = zuihou1Imaxliyonglv + zong2 And houhou > jiacun1 Then
                                zong2 = houzong1
                                jiacun1 = houhou

                                zuihou1Izongkuaishu = zuihou1Ikuaishu1 + x1 + x2

                                zuihou1Imaxliyonglv = zuihou1Iliyonglv
                                zongsum1 = zuihou1Isum
                                ' gao = 1 records that the kept layout came from the rotated pass.
                                gao = 1
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If yipaiend2(zuihou1Ikk).mark > 0 Then
                                        yipaiend2(zuihou1Ikk).mark = 0
                                    Else
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                For zuihou1Ikk = 0 To 3

                                    zuihou1ypyliao(zuihou1Ikk) = zuihou1ypyliaolin(zuihou1Ikk)

                                Next
                                zuihou1In = 0
                                ' Example: a turned 2 x 6 grid of 600 x 400 at (X, Y) with jufeng
                                ' 4 gives x = X, X + 404, up to X + 2020, and y = Y and Y + 604,
                                ' each entry with flag 1.
                                For zuihou1Ii = 0 To zuihou1Ishuliang1 - 1
                                    For zuihou1Ikk = 0 To zuihou1Ishuliang - 1
                                        yipaiend2(zuihou1In).mark = zuihou1Ij + 1
                                        yipaiend2(zuihou1In).x = zuihou1IjiX + (cpin(zuihou1Ij).kuan + jufeng) * zuihou1Ii
                                        yipaiend2(zuihou1In).y = zuihou1IjiY + (cpin(zuihou1Ij).chang + jufeng) * zuihou1Ikk
                                        yipaiend2(zuihou1In).flag = 1
                                        zuihou1In = zuihou1In + 1
                                    Next
                                Next
                                zuihoushu5biao = zuihoushu4biao
                                zuihoushu5 = zuihoushu4
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    ' Entries of list 2 and list 3 are copied whole, so a rotated
                                    ' keep carries the flag 1 written by the strip filling, or
                                    ' whatever flag zuihou2 wrote for its pieces.
                                    If zuihou1Iyipaibengin2(zuihou1Ikk).mark > 0 Then
                                        yipaiend2(zuihou1Ikk + zuihou1In) = zuihou1Iyipaibengin2(zuihou1Ikk)
                                        zuihoushu6 = zuihou1Ikk + 1
                                        zuihoushu6biao = zuihou1Iyipaibengin2(zuihou1Ikk).mark - 1

                                    Else
                                        zuihou1In = zuihou1In + zuihou1Ikk
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next
                                For zuihou1Ikk = 0 To ypcpinY - 1
                                    If zuihou1Iyipaibengin3(zuihou1Ikk).mark > 0 Then
                                        yipaiend2(zuihou1Ikk + zuihou1In) = zuihou1Iyipaibengin3(zuihou1Ikk)
                                        zuihoushu7 = zuihou1Ikk + 1
                                        zuihoushu7biao = zuihou1Iyipaibengin3(zuihou1Ikk).mark - 1
                                    Else
                                        zuihou1In = zuihou1In + zuihou1Ikk
                                        zuihou1Ikk = ypcpinY + 1
                                    End If
                                Next

                            End If

                        End If
                    End If
                End If
            Next
        End If
        ' zongsum1 stays 0 when the panel has no positive size, when bolitingzhi is 0 from the
        ' start, or when no candidate beats the starting maximum.
        Return zongsum1
    End Function


End Class
