' Restores the working arrays from their saved cun copies and redistributes saved ypcpincun rows
' against the remaining cpinyong and cpinzhen counts. zhuanhuan restores bcai, yuliao and
' bcaiflag, and clears counts and marks in ypcpin. It then splits each saved row into pieces, each
' covering as many repeats as the counts allow, and appends pieces past the old bcaiflag. Finally
' it writes the pieces back to ypcpincun and kaishiypyliaocun and rebuilds ypcpin in a fixed
' order. Button1 stops BackgroundWorker1, and youhuajieguo only raises walked.
Partial Public Class youhua
    Inherits System.Windows.Forms.Form

#Region "成员定义"

#End Region

    '   恢复半材，原料，产品数量,并且将版材，半材，原料置为开料算法

    Sub zhuanhuan()

        Dim a, b, c, f, h, i, j, k, l, m, n, kk As Integer

        ' 将半材，原材料，版材库存准备

        For m = 0 To bclei - 1
            bcai(m) = bcaicun(m)
        Next

        For m = 0 To yulei - 1
            yuliao(m) = yuliaocun(m)
        Next

        bcaiflag = ypflagcun

        ' 将开料产品转成半材
        b = 0
        If b = 0 Then
            ' cpinzhen is saved here before the loops decrement it, and the saved copy is what
            ' goes into cpin afterwards, so cpin ends with the starting totals while cpinzhen
            ' keeps only what remains.
            For m = 0 To cpleizhen - 1
                cuncpinzhen(m) = cpinzhen(m)
            Next

            For i = 0 To ypcpinX - 1
                For k = 0 To ypcpinY1 - 1
                    ypcpin(i, ypcpinY + k).num = 0
                Next
                For k = 0 To ypcpinY + ypcpinY1 - 1
                    ypcpin(i, k).mark = 0
                Next
            Next

            ' 把所有开料半材，转成原半材
            a = bcaiflag
            ' VB evaluates the To bound once, so rows appended through a are not walked again; the
            ' first piece of row i stays in row i and later pieces go to a fresh row a-1, e.g.
            ' with bcaiflag 3 a second piece of row 0 lands in row 3 and bcaiflag becomes 4.
            For i = 0 To bcaiflag - 1
                k = 0
                For l = 0 To ypcpincun(i, ypcpinY).num - 1
                    c = i
                    If k > 0 Then
                        a = a + 1
                        c = a - 1
                    End If
                    For h = 0 To 10
                        ypcpin(c, ypcpinY + h).mark = ypcpincun(i, ypcpinY + h).mark
                    Next
                    ' Positions are read until the first zero mark, and setting m or k past its
                    ' bound ends that For early; each position takes the first cpinyong entry in
                    ' its group whose shu is above zero.
                    For m = 0 To ypcpinY - 1
                        If ypcpincun(i, m).mark > 0 Then
                            ypcpin(c, m) = ypcpincun(i, m)
                            n = ypcpincun(i, m).mark - 1

                            For k = 0 To cpleizhen - 1
                                If cpinyong(n, k).shu > 0 Then
                                    ypcpin(c, m).mark = cpinyong(n, k).mark
                                    ypcpin(c, ypcpinY + cpinyong(n, k).mark).num = ypcpin(c, ypcpinY + cpinyong(n, k).mark).num + 1
                                    cpinyong(n, k).shu = cpinyong(n, k).shu - 1
                                    cpinzhen(cpinyong(n, k).mark - 1).shu = cpinzhen(cpinyong(n, k).mark - 1).shu - 1
                                    k = cpleizhen + 1
                                End If
                            Next
                        Else
                            m = ypcpinY + 1
                        End If
                    Next
                    ' n starts as the repeats left after this one, drops to the smallest floor of
                    ' cpinzhen(k).shu divided by this row's count for mark k+1, and the +1 adds
                    ' back the repeat already taken: num 5, l 0, shu 3 and count 2 give 4, then 1,
                    ' then 2.
                    n = ypcpincun(i, ypcpinY).num - 1 - l
                    For k = 0 To cpleizhen - 1
                        If ypcpin(c, k + ypcpinY + 1).num > 0 Then
                            f = Int(cpinzhen(k).shu / ypcpin(c, k + ypcpinY + 1).num)
                            If f < n Then
                                n = f
                            End If
                        End If
                    Next
                    n = n + 1
                    If n > 0 Then
                        For k = 0 To 15
                            kaishiypyliao(c, k) = kaishiypyliaocun(i, k)
                            kaishiypyliao(c, 0).num = n
                        Next
                    End If

                    If c = 1 Then
                        tiaoshiyong = n
                    End If

                    ' The extra n-1 repeats consume cpinyong and cpinzhen by the same
                    ' first-available rule but leave the ypcpin counts describing one repeat, and
                    ' l then skips past them.
                    For k = 1 To n - 1
                        For m = 0 To ypcpinY - 1
                            If ypcpincun(i, m).mark > 0 Then
                                kk = ypcpincun(i, m).mark - 1
                                For j = 0 To cpleizhen - 1
                                    If cpinyong(kk, j).shu > 0 Then
                                        cpinyong(kk, j).shu = cpinyong(kk, j).shu - 1
                                        cpinzhen(cpinyong(kk, j).mark - 1).shu = cpinzhen(cpinyong(kk, j).mark - 1).shu - 1
                                        j = cpleizhen + 1
                                    End If
                                Next
                            Else
                                m = ypcpinY + 1
                            End If
                        Next
                    Next
                    l = l + n - 1
                    ypcpin(c, ypcpinY).num = n
                    k = 1
                Next
            Next
            bcaiflag = a
            cplei = cpleizhen
            For i = 0 To cpleizhen - 1
                cpin(i) = cuncpinzhen(i)
            Next

            For i = 0 To bcaiflag - 1
                For k = 0 To ypcpinY + ypcpinY1 - 1
                    ypcpincun(i, k) = ypcpin(i, k)
                Next
                For k = 0 To 15
                    kaishiypyliaocun(i, k) = kaishiypyliao(i, k)
                Next

            Next
            ' 算上原材料直接开料的
            c = 0
            ' c restarts at 0 so rows come out grouped first by yulei value with ypcpinY+2 mark 5,
            ' then by bclei value with any other mark, and a row whose ypcpinY+1 mark lies outside
            ' both ranges is not copied.
            For i = 0 To yulei - 1
                For j = 0 To bcaiflag - 1
                    If ypcpincun(j, ypcpinY + 1).mark = i + 1 And ypcpincun(j, ypcpinY + 2).mark = 5 Then
                        For k = 0 To ypcpinY + ypcpinY1 - 1
                            ypcpin(c, k) = ypcpincun(j, k)
                        Next
                        For m = 0 To 15
                            kaishiypyliao(c, m) = kaishiypyliaocun(j, m)
                        Next

                        c = c + 1
                    End If
                Next
            Next
            ' 算上版材直接开料的
            For i = 0 To bclei - 1
                For j = 0 To bcaiflag - 1
                    If ypcpincun(j, ypcpinY + 1).mark = i + 1 And ypcpincun(j, ypcpinY + 2).mark <> 5 Then
                        For k = 0 To ypcpinY + ypcpinY1 - 1
                            ypcpin(c, k) = ypcpincun(j, k)
                        Next
                        For m = 0 To 15
                            kaishiypyliao(c, m) = kaishiypyliaocun(j, m)
                        Next

                        c = c + 1
                    End If
                Next

            Next
        End If

    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' CancelAsync only sets CancellationPending, which the worker's DoWork code has to poll,
        ' and it throws InvalidOperationException when WorkerSupportsCancellation is false.
        bolitingzhi = 0
        Me.BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub youhua_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

End Class

Public Class youhuajieguo

    Event walked()

    ''' <summary>
    ''' With no handler attached, RaiseEvent does nothing.
    ''' </summary>
    Public Sub onwalk()
        RaiseEvent walked()
    End Sub
    Private name As String

End Class
