''' <summary>
''' Estimates an elevation at chainage zkk from the first SharedState.ZpMode points of zp, read from
''' index 1, returning False for under two points or zkk outside their chainage range. It linearly
''' interpolates within the bracketing segment, then adds a parabolic correction near a neighbouring
''' point with nonzero Offset.
''' </summary>
Module CurveInterpolator
    Public Function TryInterpolate(ByRef zp() As SharedState.ZpRecord, ByRef zkk As Double, ByRef zpi As Double) As Boolean
        Dim zh(), zk(), zg() As Double, pd() As String
        Dim i, j As Integer
        Dim gj, c1, c2 As Double
        j = SharedState.ZpMode
        If j <= 1 Then TryInterpolate = False : Exit Function
        ReDim Preserve pd(j), zk(j), zg(j), zh(j)
        For i = 1 To j
            pd(i) = zp(i).Serial
            zk(i) = Val(zp(i).Chainage)
            zg(i) = zp(i).Elevation
            zh(i) = zp(i).Offset
        Next i
        If zkk < zk(1) Or zkk > zk(j) Or j <= 1 Then TryInterpolate = False : Exit Function
        For i = 1 To j - 1
            ' Example: chainages 0 and 100 with elevations 10 and 20 give 15 at 50; afterwards i
            ' indexes the segment start.
            If zkk >= zk(i) AndAlso zkk <= zk(i + 1) Then zpi = zg(i) + (zg(i + 1) - zg(i)) * (zkk - zk(i)) / (zk(i + 1) - zk(i)) : Exit For
        Next i
        If (zh(i) <> 0 And i <> 1) AndAlso (zk(i) <> zk(i - 1) And zk(i + 1) <> zk(i)) Then
            gj = (zg(i) - zg(i - 1)) / (zk(i) - zk(i - 1)) - (zg(i + 1) - zg(i)) / (zk(i + 1) - zk(i))
            ' Half-length is Offset times absolute grade change, halved: Offset 1000 and change
            ' 0.04 give 20.
            c1 = zh(i) * Math.Abs(gj) / 2
            c2 = zk(i) + c1
            If zkk < c2 Then
                If gj > 0 Then
                    zpi = zpi - ((c2 - zkk) ^ 2) / (2 * zh(i)) : TryInterpolate = True : Exit Function
                Else
                    zpi = zpi + ((c2 - zkk) ^ 2) / (2 * zh(i)) : TryInterpolate = True : Exit Function
                End If
            End If
        End If
        ' Mirrors the check above for point i+1; AndAlso reads zk(i+2) only when i isn't the last
        ' segment.
        If (zh(i + 1) <> 0 And i <> j - 1) AndAlso (zk(i + 1) <> zk(i) And zk(i + 2) <> zk(i + 1)) Then
            gj = (zg(i + 1) - zg(i)) / (zk(i + 1) - zk(i)) - (zg(i + 2) - zg(i + 1)) / (zk(i + 2) - zk(i + 1))
            c1 = zh(i + 1) * Math.Abs(gj) / 2
            c2 = zk(i + 1) - c1
            If zkk > c2 Then
                If gj > 0 Then
                    zpi = zpi - ((c2 - zkk) ^ 2) / (2 * zh(i + 1)) : TryInterpolate = True : Exit Function
                Else
                    zpi = zpi + ((c2 - zkk) ^ 2) / (2 * zh(i + 1)) : TryInterpolate = True : Exit Function
                End If
            End If
        End If
        TryInterpolate = True
    End Function
End Module
