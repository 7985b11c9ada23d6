''' <summary>
''' Holds module-wide arrays and structures used elsewhere in the program, plus helpers that
''' intersect lines with segments in a plane of Y and height. SegmentIntersect and the CrossAt
''' functions only compute: they return the crossing through Jdy/Jdh and report whether it falls
''' within the bounds they test. AddBgIntersection and FindLjIntersection rewrite the shared
''' LeftLjPoints, the first appending a hit and the second cutting the array at its first hit. Both
''' need LeftLjPoints sized with an upper bound above 1. ResolveLjFilePath splits the shared project
''' path and makes an lj folder beside the project file.
''' </summary>
Module LineJoinData
    Public HdmLjCount, LeftMarkCount, RightMarkCount, HdmLeftBgCount, HdmRightBgCount, HdmLeftBpCount, HdmRightBpCount, HdmLeftTfCount, HdmRightTfCount, HdmLeftDqCount, HdmRightDqCount As Integer  '定义空间是要用到的
    Public LjCoordinate As Double  '存贮转换成的参数
    ''' <summary>
    ''' A name listed without its own As takes the trailing type, so both names here are EdgeSpan
    ''' arrays. Each stays Nothing until sized with ReDim.
    ''' </summary>
    Public LeftBp(), RightBp() As EdgeSpan '定义结构存储路肩上边坡序号，坡率，平距，落地点
    Public LeftBpBj(), RightBpBj() As BpBjPoint   '定义结构，存储边坡上的主要参数，平距，一般路基情况
    Public LeftTfBp(), RightTfBp() As TfBpRange    '定义结构，存贮铁路坡序号，坡率，平距，落地点
    Public LeftTbpBj(), RightTbpBj() As TbpBjPoint '定义结构，存贮铁路坡平距等

    Public LeftBg(), RightBg() As BgRange '定义结构体存储路肩上边沟点落地点
    Public LeftBgBj, RightBgBj As BgBjData    '定义变量，存储边沟等参数

    Public Dp, RightDp As DpStore
    Public DpAlt, RightDpAlt As DpStore    '定义结构存储侧断坡处理后的点
    Public SumD() As DpStore   ''定义结构，存储所有的断坡，所有的点
    Public HdmCjkCount As Integer  '定义变量，判断层纪空间
    Public CgjkDataArray() As CgjkData   '定义结构，存储成甘加宽设计
    Public JkCgjsData As JkCgjsRange   '定义控制变量，当标准断面设计的
    Public KgParams As KgValues   '定义控制变量 当总体方式设计的
    Public HdmYhData As HdmYhRange    '定义结构，存储左右点的右滑点
    '********************总体方式设计 变量定义*********************

    Public LeftLjPoints(), RightLjPoints(), LeftPoints(), RightPoints(), Sum(), JdCoords(), MjPoints() As LjPoint

    Private ljz, ljzH, BPfwj, SjH, SjY As Double
    ''' <summary>
    ''' Inside SegmentIntersect and FindLjIntersection, parameters with these names hide the fields,
    ''' so those functions leave them untouched.
    ''' </summary>
    Public Y1, H1, Y2, H2 As Double
    Private jdA As Boolean


#Region "定义结构"
    '定义结构，存贮成甘断面变化信息
    Public Structure CgjkData
        Dim zh As Double
        Dim TzValue As String
        Dim Ljk As Double
        Dim Lcg As Double
        Dim Rjk As Double
        Dim Rcg As Double
    End Structure
    ' 定义结构存贮左右点滑点
    Public Structure HdmYhRange
        Dim Ly, Lh, Ry, Rh As Double

    End Structure
    '定义结构存储控制变量（路基宽及成甘宽）
    Public Structure JkCgjsRange
        Dim Ljk As Double
        Dim Lcg As Double
        Dim Rjk As Double
        Dim Rcg As Double

    End Structure
    '定义结构 存贮控制变量(路基宽及成甘宽等）
    Public Structure KgValues
        Dim Lk, Lcg, Rk, Rcg, Lpb, Rpb, Lpj, Rpj, T, W, ST, SW As Double
    End Structure
    '定义结构，存贮上边坡落地点
    Public Structure EdgeSpan
        ''' <summary>
        ''' EdgeSpan, TfBpRange and BgRange have identical fields but are distinct types, so one
        ''' cannot be assigned to another directly.
        ''' </summary>
        Dim LjStart, LjEND As Double

    End Structure
    ' 定义结构，存储铁路坡的落地点信息
    Public Structure TfBpRange
        Dim LjStart, LjEND As Double

    End Structure
    ' 定义结构，存储上边沟的落地点坐标
    Public Structure BgRange
        Dim LjStart, LjEND As Double

    End Structure
    ' 定义结构，存贮边坡信息 '定义结构，存储一般路基平距与坡率
    Public Structure BpBjPoint
        Dim KValue, HValue, Pb As Double

    End Structure
    ' 定义结构，存贮铁路边坡信息
    Public Structure TbpBjPoint
        Dim KValue, HValue, Pb As Double

    End Structure
    ' 定义结构，存储边沟其他状态 '定义结构，存贮边沟参数
    Public Structure BgBjData
        Dim Ng, Np, B, Wg, Wp As Double
        Dim Nd, Bd, Wd As Double

    End Structure
    ''定义结构体其他地层的信息
    Public Structure DpStore
        ''' <summary>
        ''' These arrays start as Nothing. Copying a DpStore copies only the array references, so
        ''' both copies share the same arrays.
        ''' </summary>
        Dim LeftDistances(), LeftPositions(), LeftHeights(), LeftLengths() As Single
        Dim RightDistances(), RightPositions(), RightHeights(), RightLengths() As Single
    End Structure
    '定义结构存贮路基上点的信息
    Public Structure LjPoint
        Dim Y As Double
        Dim Height As Double
    End Structure
#End Region


    '**************************

    ' 判断转换成的变量
    '输入 目标线的延长线 和 转换直线 返回直线交点 如果是在目标线的转换线段上返回 TRUE

    Public Function SegmentIntersect(ByVal Y1 As Double, ByVal H1 As Double, ByVal Y2 As Double, ByVal H2 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean

        Dim maxy, miny, maxh, minh As Double
        ' Intersects the unbounded line through points 1 and 2 with the segment from point 3 to
        ' point 4, so only segment 3–4's box bounds the result. Jdy/Jdh stay 0 for degenerate or
        ' parallel input. Otherwise they hold the crossing even when it misses the segment.
        Jdy = 0
        Jdh = 0
        SegmentIntersect = False
        If Y1 = Y2 And H1 = H2 Then  '两点重叠无法确定直线
            SegmentIntersect = False
        ElseIf Y3 = Y4 And H3 = H4 Then '两点重叠无法确定直线
            SegmentIntersect = False
        ElseIf (Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1) = 0 Then  '两条线为平行线
            SegmentIntersect = False
        Else

            ' Example: line (0,0)–(1,1) and segment (0,2)–(2,0) give Jdy = 4/4 and Jdh = −4/−4.
            ' The point (1,1) lies in the box, so the result is True.
            Jdy = ((H3 - H1) * (Y2 - Y1) * (Y4 - Y3) + Y1 * (H2 - H1) * (Y4 - Y3) - Y3 * (H4 - H3) * (Y2 - Y1)) / ((Y4 - Y3) * (H2 - H1) - (Y2 - Y1) * (H4 - H3))
            Jdh = ((Y3 - Y1) * (H2 - H1) * (H4 - H3) + H1 * (Y2 - Y1) * (H4 - H3) - H3 * (Y4 - Y3) * (H2 - H1)) / ((Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1))
            If Y3 > Y4 Then
                maxy = Y3
                miny = Y4
            Else
                maxy = Y4
                miny = Y3
            End If
            If H3 > H4 Then
                maxh = H3
                minh = H4
            Else
                maxh = H4
                minh = H3
            End If

            If (Jdy <= maxy And Jdy >= miny) AndAlso (Jdh <= maxh And Jdh >= minh) Then
                SegmentIntersect = True
            End If


        End If
    End Function
    '确定点是否在另一侧公路上
    'h1 不用
    Public Function CrossAtY(ByVal Y1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Dim maxy, miny, maxh, minh As Double
        ' Jdy is always Y1. Inside the segment's Y range the height is interpolated and True is
        ' returned. Outside, the height is extrapolated and False is returned. For segment
        ' (0,10)–(4,2), Y1 = 1 gives 8 and True, while Y1 = 6 gives −2 and False.
        Jdy = Y1
        Jdh = 0
        CrossAtY = False
        If Y3 > Y4 Then
            maxy = Y3
            miny = Y4
        Else
            maxy = Y4
            miny = Y3
        End If
        If H3 > H4 Then
            maxh = H3
            minh = H4
        Else
            maxh = H4
            minh = H3
        End If
        If Y1 >= miny And Y1 <= maxy Then
            ' A vertical segment has no single height at Y1, so its higher end is reported.
            If Y4 = Y3 Then
                Jdh = maxh
            Else
                Jdh = H3 + (H4 - H3) * (Y1 - Y3) / (Y4 - Y3)

            End If

            CrossAtY = True
        Else
            Jdh = H3 + (H4 - H3) * (Y1 - Y3) / (Y4 - Y3)
            CrossAtY = False
        End If
    End Function
    '输入一个纬距坐标，可存贮所有点
    Public Function CrossAtH(ByVal H1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Dim maxy, miny, maxh, minh As Double
        Jdy = 0
        ' CrossAtY with the axes swapped: Jdh is always H1 and Jdy is interpolated. For segment
        ' (0,10)–(4,2), H1 = 6 gives Y 2 and True.
        Jdh = H1
        CrossAtH = False
        If Y3 > Y4 Then
            maxy = Y3
            miny = Y4
        Else
            maxy = Y4
            miny = Y3
        End If
        If H3 > H4 Then
            maxh = H3
            minh = H4
        Else
            maxh = H4
            minh = H3
        End If
        If H1 >= minh And H1 <= maxh Then
            If H4 = H3 Then
                Jdy = maxy
            Else
                Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)

            End If

            CrossAtH = True
        Else
            Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)
            CrossAtH = False
        End If
    End Function
    '输出一个纬距坐标，可存贮所有H坐标大于H1的点**************************
    Public Function CrossAtHFromBelow(ByVal H1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Dim maxy, miny, maxh, minh As Double
        Jdy = 0
        ' Tests only the lower bound, so any H1 at or above the lower end returns True, with Jdy
        ' extrapolated past the segment. For segment (0,10)–(4,2), H1 = 12 gives Y −1.
        Jdh = H1
        CrossAtHFromBelow = False
        If Y3 > Y4 Then
            maxy = Y3
            miny = Y4
        Else
            maxy = Y4
            miny = Y3
        End If
        If H3 > H4 Then
            maxh = H3
            minh = H4
        Else
            maxh = H4
            minh = H3
        End If
        If H1 >= minh Then
            If H4 = H3 Then
                Jdy = maxy
            Else
                Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)

            End If

            CrossAtHFromBelow = True
        Else
            Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)
            CrossAtHFromBelow = False
        End If
    End Function
    Public Function CrossAtHFromAbove(ByVal H1 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Dim maxy, miny, maxh, minh As Double
        Jdy = 0
        ' Tests only the upper bound: any H1 at or below the higher end returns True, so H1 = 0 on
        ' that segment gives Y 5.
        Jdh = H1
        CrossAtHFromAbove = False
        If Y3 > Y4 Then
            maxy = Y3
            miny = Y4
        Else
            maxy = Y4
            miny = Y3
        End If
        If H3 > H4 Then
            maxh = H3
            minh = H4
        Else
            maxh = H4
            minh = H3
        End If
        If H1 <= maxh Then
            If H4 = H3 Then
                Jdy = maxy
            Else
                Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)

            End If

            CrossAtHFromAbove = True
        Else
            Jdy = Y3 + (Y4 - Y3) * (H1 - H3) / (H4 - H3)
            CrossAtHFromAbove = False
        End If
    End Function
    '***************************************
    '完成路基全部信息，文件路径和名称
    Public Sub ResolveLjFilePath(ByRef fileobjpath As String, ByRef fileobjname As String) '参数改为文件名 这样生成路径 

        On Error Resume Next
        Dim LJpath As String
        LJpath = LzhRecord.ProjectFilePath
        ' A missing project file ends the sub before the ByRef arguments are assigned, so callers
        ' keep the values they passed in.
        If Not IO.File.Exists(LJpath) Then
            Exit Sub
        End If
        fileobjpath = System.IO.Path.GetDirectoryName(LJpath)
        fileobjname = System.IO.Path.GetFileName(LJpath)
        ' GetDirectoryName returns a trailing separator only for a drive root, so the backslash is
        ' added just when absent. The folder check below then appends lj directly.
        If Right(fileobjpath, 1) <> "\" Then
            fileobjpath = fileobjpath & "\"
        End If

        If Not IO.Directory.Exists(fileobjpath & "lj") Then
            IO.Directory.CreateDirectory(fileobjpath & "lj")
        End If



    End Sub

    ' 由两点各自坐标求交点 按图2基线定义
    Public Function AddBgIntersection(ByVal Y1 As Double, ByVal H1 As Double, ByVal Y2 As Double, ByVal H2 As Double, ByVal Y3 As Double, ByVal H3 As Double, ByVal Y4 As Double, ByVal H4 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean

        Dim Jmaxh, Jminh As Double
        Dim sm As Long
        ' With an upper bound of 1 or less, the function returns False before any geometry is
        ' computed.
        sm = UBound(LeftLjPoints)
        Jdy = 0
        Jdh = 0
        If sm <= 1 Then
            AddBgIntersection = False
            Exit Function
        End If

        AddBgIntersection = False ' 设交点不存在 证明边坡与地行没有交点 不能计算
        Jdy = 0
        Jdh = 0
        If Y1 = Y2 And H1 = H2 Then   '两点重叠
            AddBgIntersection = False
        ElseIf Y3 = Y4 And H3 = H4 Then  '两点重叠
            AddBgIntersection = False
        ElseIf (Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1) = 0 Then  '平行
            AddBgIntersection = False
        Else
            Jdy = ((H3 - H1) * (Y2 - Y1) * (Y4 - Y3) + Y1 * (H2 - H1) * (Y4 - Y3) - Y3 * (H4 - H3) * (Y2 - Y1)) / ((Y4 - Y3) * (H2 - H1) - (Y2 - Y1) * (H4 - H3))
            Jdh = ((Y3 - Y1) * (H2 - H1) * (H4 - H3) + H1 * (Y2 - Y1) * (H4 - H3) - H3 * (Y4 - Y3) * (H2 - H1)) / ((Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1))
            If H1 > H2 Then
                Jmaxh = H1
                Jminh = H2
            Else
                Jmaxh = H2
                Jminh = H1
            End If
            If H3 > H4 Then
                Jmaxh = H3
                Jminh = H4
            Else

                Jmaxh = H4
                Jminh = H3
            End If
            ' Only Y4 ≤ Jdy ≤ Y3 passes, so the segment must be given with Y3 as its larger Y. The
            ' height test uses segment 3–4's range.
            If (Jdy <= Y3 And Jdy >= Y4) AndAlso (Jdh <= Jmaxh And Jdh >= Jminh) Then
                ' A hit grows the array by one with ReDim Preserve, keeping all earlier points.
                sm = sm + 1
                ReDim Preserve LeftLjPoints(sm)
                LeftLjPoints(sm).Y = Jdy
                LeftLjPoints(sm).Height = Jdh
                AddBgIntersection = True
            End If
        End If
    End Function

    ' 在路基上求任意两点的交点 顺序计算
    Public Function FindLjIntersection(ByVal Y1 As Double, ByVal H1 As Double, ByVal Y2 As Double, ByVal H2 As Double, ByRef Jdy As Double, ByRef Jdh As Double) As Boolean
        Dim Y3 As Double, H3 As Double
        Dim Y4 As Double, H4 As Double
        Dim JmaxY, JminY, Jmaxh, Jminh As Double
        Dim n As Long, sm As Long
        FindLjIntersection = False
        ' Index 0 is never read: the loop pairs points n and n + 1 from n = 1. When nothing is
        ' hit, the array is unchanged and Jdy/Jdh keep the last computed crossing.
        sm = UBound(LeftLjPoints)   '为延伸到两边的M到N的点数
        Jdy = 0
        Jdh = 0
        If sm <= 1 Then
            FindLjIntersection = False
        Else
            For n = 1 To sm - 1
                Y3 = LeftLjPoints(n).Y
                H3 = LeftLjPoints(n).Height
                Y4 = LeftLjPoints(n + 1).Y
                H4 = LeftLjPoints(n + 1).Height
                ' A degenerate line ends the search with False at once. Degenerate or parallel
                ' segments jump to AGAIN, which is the Next.
                If Y1 = Y2 And H1 = H2 Then
                    FindLjIntersection = False
                    Exit Function
                ElseIf Y3 = Y4 And H3 = H4 Then
                    GoTo AGAIN
                ElseIf (Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1) = 0 Then
                    GoTo AGAIN
                Else

                    Jdy = ((H3 - H1) * (Y2 - Y1) * (Y4 - Y3) + Y1 * (H2 - H1) * (Y4 - Y3) - Y3 * (H4 - H3) * (Y2 - Y1)) / ((Y4 - Y3) * (H2 - H1) - (Y2 - Y1) * (H4 - H3))
                    Jdh = ((Y3 - Y1) * (H2 - H1) * (H4 - H3) + H1 * (Y2 - Y1) * (H4 - H3) - H3 * (Y4 - Y3) * (H2 - H1)) / ((Y2 - Y1) * (H4 - H3) - (Y4 - Y3) * (H2 - H1))
                    If H1 > H2 Then
                        Jmaxh = H1
                        Jminh = H2
                    Else
                        Jmaxh = H2
                        Jminh = H1
                    End If
                    If H3 > H4 Then
                        JmaxY = H3
                        JminY = H4
                    Else

                        JmaxY = H4
                        JminY = H3
                    End If
                    ' Points must run in decreasing Y for the Y test to pass. JmaxY and JminY hold
                    ' the heights of points 3 and 4.
                    If (Jdy <= Y3 And Jdy >= Y4) AndAlso (Jdh <= JmaxY And Jdh >= JminY) Then
                        ' The first hit truncates the array at n + 1 and overwrites that point
                        ' with the crossing. Example: points (10,0), (5,2) and (0,2) at indices
                        ' 1–3, with the line at height 1, hit (7.5,1). Indices then end at 2,
                        ' holding (7.5,1).
                        ReDim Preserve LeftLjPoints(n + 1)
                        LeftLjPoints(n + 1).Y = Jdy
                        LeftLjPoints(n + 1).Height = Jdh
                        FindLjIntersection = True
                        Exit For
                    End If
                End If

AGAIN:      Next
        End If
    End Function

End Module
