' Three planar direction functions: each handles axis-aligned pairs first, then picks the quadrant
' and adds π or 2π to the arctangent of the slope. ComputeAngle and AngleAndLength measure from
' the first point toward the second in [0, 2π). AngleAndLengthVariant measures from the second
' point toward the first and leaves the lower-right quadrant negative. The two Length functions
' also return the distance through jl.
Imports System.Math
Module GeometryAngles
    ''' <summary>
    ''' Direction from (CZxx, CZyy) toward (HSxx, HSyy), with equal points giving 0. Example: from
    ''' (1,1) to (2,0) gives 2π − π/4 = 7π/4.
    ''' </summary>
    Public Function ComputeAngle(ByVal CZxx As Double, ByVal CZyy As Double, ByVal HSxx As Double, ByVal HSyy As Double) As Double
        Dim mmgl As Double
        Dim fwjz As Double
        If HSyy = CZyy And HSxx >= CZxx Then
            fwjz = 0#
        ElseIf HSyy = CZyy And HSxx < CZxx Then
            fwjz = PI
        ElseIf HSxx = CZxx And HSyy >= CZyy Then
            fwjz = PI / 2
        ElseIf HSxx = CZxx And HSyy < CZyy Then
            fwjz = (3 * PI) / 2
        Else
            ' Reached only when neither coordinate matches, so the denominator is never zero.
            mmgl = (HSyy - CZyy) / (HSxx - CZxx)
            If HSxx > CZxx And HSyy > CZyy Then
                fwjz = Atan(mmgl)
            ElseIf HSxx > CZxx And HSyy < CZyy Then
                fwjz = PI * 2 + Atan(mmgl)
            ElseIf HSxx < CZxx And HSyy > CZyy Then
                fwjz = PI + Atan(mmgl)
            ElseIf HSxx < CZxx And HSyy < CZyy Then
                fwjz = PI + Atan(mmgl)
            End If
        End If
        ComputeAngle = fwjz
    End Function
    Public Function AngleAndLength(ByVal CZxx As Double, ByVal CZyy As Double, ByVal HSxx As Double, ByVal HSyy As Double, ByRef jl As Double) As Double
        Dim mmgl As Double
        Dim fwjz As Double
        If HSyy = CZyy And HSxx >= CZxx Then
            fwjz = 0#
        ElseIf HSyy = CZyy And HSxx < CZxx Then
            fwjz = PI
        ElseIf HSxx = CZxx And HSyy >= CZyy Then
            fwjz = PI / 2
        ElseIf HSxx = CZxx And HSyy < CZyy Then
            fwjz = (3 * PI) / 2
        Else
            mmgl = (HSyy - CZyy) / (HSxx - CZxx)
            If HSxx > CZxx And HSyy > CZyy Then
                fwjz = Atan(mmgl)
            ElseIf HSxx > CZxx And HSyy < CZyy Then
                fwjz = PI * 2 + Atan(mmgl)
            ElseIf HSxx < CZxx And HSyy > CZyy Then
                fwjz = PI + Atan(mmgl)
            ElseIf HSxx < CZxx And HSyy < CZyy Then
                fwjz = PI + Atan(mmgl)
            End If
        End If
        ' jl is the straight distance between the points and does not depend on which way the
        ' angle is measured.
        jl = Sqrt((CZxx - HSxx) ^ 2 + (CZyy - HSyy) ^ 2)
        AngleAndLength = fwjz
    End Function
    ''' <summary>
    ''' Angle of the vector from (X2, Y2) toward (X1, Y1), in (−π/2, 3π/2]. For X1 = 2, Y1 = 0, X2 =
    ''' 1, Y2 = 1 the result is −π/4, not 7π/4.
    ''' </summary>
    Public Function AngleAndLengthVariant(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, ByRef jl As Double) As Double
        On Error Resume Next
        Dim mmgl As Double
        Dim fwjz As Double
        If Y1 = Y2 And X1 >= X2 Then
            fwjz = 0#
        ElseIf Y1 = Y2 And X1 < X2 Then
            fwjz = PI
        ElseIf X1 = X2 And Y1 >= Y2 Then
            fwjz = PI / 2
        ElseIf X1 = X2 And Y1 < Y2 Then
            fwjz = (3 * PI) / 2
        Else
            mmgl = (Y1 - Y2) / (X1 - X2)
            If X1 > X2 And Y1 > Y2 Then
                fwjz = Atan(mmgl)
            ElseIf X1 > X2 And Y1 < Y2 Then
                fwjz = Atan(mmgl)
            ElseIf X1 < X2 And Y1 > Y2 Then
                fwjz = PI + Atan(mmgl)
            ElseIf X1 < X2 And Y1 < Y2 Then
                fwjz = PI + Atan(mmgl)
            End If
        End If
        jl = Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
        AngleAndLengthVariant = fwjz
    End Function
End Module
