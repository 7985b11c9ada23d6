''' <summary>
''' Projects a point given by x,y coordinates onto a centreline made of straight, spiral and
''' circular elements, and returns its station and signed lateral offset. ProjectPointToAlignment
''' walks the elements in SharedState.XysjList in order and turns the point into each element's
''' local frame. It stops at the first element whose station range and
''' SharedState.LeftLimit/RightLimit window hold the projection. Each accepted station goes through
''' ApplyStationOffset, which shifts it across the entries of SharedState.XdlList and may set
''' SharedState.LeftText. A match also writes SharedState.DesignAzimuth and
''' SharedState.CurveTypeCode, so callers should read those only after Succ comes back True.
''' </summary>
Module AlignmentProjector
''' <summary>
''' On a match, SGxx receives the station (kk), SGyy the signed offset (kr) and Succ is True; if no
''' element accepts the point, all three are reset to 0, 0 and False.
''' </summary>
Public Sub ProjectPointToAlignment(ByVal DDxx As Double, ByVal DDyy As Double, ByRef SGxx As Double, ByRef SGyy As Double, ByRef Succ As Boolean)
  ' kl/kr are reused throughout as the along-tangent and across-tangent coordinates, h/S as the
  ' local origin, Fwj as its tangent azimuth in radians, Kdu as the full spiral length and Drc as
  ' the station of that origin.
  Dim kk As Double, Fwj As Double, Fwj1 As Double, ii As Integer, B As Double, Q As Double, ac As Double, E As Double, J As Double, F As Double, ll As Double, kl As Double, kr As Double, br As Double, dr As Double, Qszh As String, bx As Double, by As Double, lw As Double, rw As Double, lx As Double, ly As Double, dorc As Double, a2 As Double, a3 As Double, a4 As Double, a5 As Double, a6 As Double, c0 As Double, c1 As Double, c2 As Double, S As Double, h As Double, c3 As Double, Mdu As Double
  Dim Kdu As Double, Drc As Double
  Dim IAJ As Double, AZJ As Double
  Dim xsjms As Integer
  ' Any runtime error lets execution go on at the next statement, so a failed step leaves its
  ' variables holding whatever they held before.
  On Error Resume Next
  xsjms = SharedState.XsjMode
  ' With no elements there is nothing to project onto, so the outputs are cleared and the method
  ' returns at once.
  If xsjms = 0 Then
    SGxx = 0
    SGyy = 0
    Succ = False
    Exit Sub
  End If
  ' Elements are tried in list order and the first one that accepts the point wins, so overlapping
  ' elements resolve to the earlier one.
  For ii = 1 To xsjms
    ' bx and by are the element's start and end stations after RoadAlignment.ApplyBrokenChainage;
    ' all range tests below compare against these values.
    bx = RoadAlignment.ApplyBrokenChainage(SharedState.XysjList(ii).Qd)
    by = RoadAlignment.ApplyBrokenChainage(SharedState.XysjList(ii).Zd)
    Qszh = ""
    ' Cleared per element so a flag set by ApplyStationOffset for an earlier element cannot leak
    ' into this result.
    SharedState.LeftText = ""
    With SharedState.XysjList(ii)
      ' rw is the direction of travel: -1 when the start station exceeds the end station, and it
      ' flips the along-tangent sign in every formula below.
      If bx > by Then rw = -1 Else rw = 1
      ' lw follows .Tz and selects the Select Case branch; 0 means a straight element, while -1
      ' and 1 give the sign of every lateral term on curved elements.
      If .Tz = -1 Then lw = -1
      If .Tz = 1 Then lw = 1
      If .Tz = 0 Then lw = 0
      Select Case lw
        Case 0
          ' .Fw is unpacked as degrees.minutesseconds: for Fw = 45.3015, dr = 45, dorc = 30 and a2
          ' = 15, giving 45.504167 degrees; Format to six places stops binary noise such as
          ' 45.2999999 from losing a digit in Int.
          dr = Int(Format(.Fw, "####0.000000"))
          dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
          a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
          Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
          ' Rotates the point's offset from the element start into the element frame: kl lies
          ' along the azimuth and kr is perpendicular to it.
          kl = (DDxx - .x) * Math.Cos(Fwj) + (DDyy - .y) * Math.Sin(Fwj)
          kr = (DDyy - .y) * Math.Cos(Fwj) - (DDxx - .x) * Math.Sin(Fwj)
          ' The station is the start station plus the along distance; this holds in both
          ' directions, since only the range test below swaps bounds.
          kk = kl + bx
          If rw = 1 Then
            ' A single-element alignment accepts the point without any range or offset check.
            If xsjms = 1 Then kk = ApplyStationOffset(kk) : SharedState.DesignAzimuth = Fwj : SharedState.CurveTypeCode = "zxs" : Exit For
            ' Accepts only when the station lies between start and end and the offset lies inside
            ' the shared left/right window.
            If kk >= bx And kk <= by And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then kk = ApplyStationOffset(kk) : SharedState.DesignAzimuth = Fwj : SharedState.CurveTypeCode = "zxs" : Exit For
          Else
            If xsjms = 1 Then kk = ApplyStationOffset(kk) : SharedState.DesignAzimuth = Fwj : SharedState.CurveTypeCode = "zxs" : Exit For
            ' Mirror of the test above for a descending element, with the bounds swapped.
            If kk >= by And kk <= bx And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then kk = ApplyStationOffset(kk) : SharedState.DesignAzimuth = Fwj : SharedState.CurveTypeCode = "zxs" : Exit For
          End If
        Case -1
          If rw = 1 Then
            ' A zero radius becomes 0.0001 so the divisions by .R below stay finite.
            If .R = 0 Then .R = 0.0001
            ' When A squared over R (the full spiral length) differs from .Ls by more than 0.03,
            ' the element is a truncated spiral; e.g. A = 200, R = 500 gives Kdu = 80, and with Ls
            ' = 60 the missing leading part Mdu is 20.
            If .A > 0 And Math.Abs(.A * .A / .R - .Ls) > 0.03 Then
              Kdu = .A * .A / .R
              Mdu = Kdu - .Ls
              ll = Mdu
              kl = ll
              ' Radius at length Mdu on the full spiral, since radius times length is constant: 80
              ' * 500 / 20 = 2000.
              kr = Kdu * .R / ll
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              ' Tangent angle at length Mdu, reducing to Mdu squared over (2 * R * Kdu); for the
              ' numbers above, 400 / 80000 = 0.005 rad.
              br = rw * lw * ((ll - 0.5 * kl) / kr)
              ' lx/ly use the same shift expressions as B and Q below, with Mdu and its radius,
              ' giving the offset between the truncation point and the spiral origin; ac is its
              ' length.
              lx = rw * (kr * Math.Sin(Math.Abs(br)) + kl / 2 - kl ^ 3 / (240 * kr ^ 2))
              ly = lw * (kr * (1 - Math.Cos(br)) + kl ^ 2 / (24 * kr))
              Fwj1 = GeometryAngles.ComputeAngle(0, 0, lx, ly) - 2 * Math.PI
              ac = Math.Sqrt(lx ^ 2 + ly ^ 2)
              ' Steps back from the element start by ac to place the virtual origin of the full
              ' spiral; the angle term differs between the four truncated branches to match each
              ' direction and side.
              h = .x + ac * Math.Cos(Fwj + Math.PI + Math.Abs(br - Fwj1))
              S = .y + ac * Math.Sin(Fwj + Math.PI + Math.Abs(br - Fwj1))
              ' The tangent at the virtual origin is turned back by the angle already swept over
              ' the missing part.
              Fwj = Fwj - br
              ' Station of the virtual origin: with bx = 1000 and Mdu = 20 it is 980, so spiral
              ' length 20 to 80 maps to stations 1000 to 1060.
              Drc = bx - Mdu
              ' Marks the truncated case so a spiral match later picks the CurveTypeCode with the
              ' leading z.
              Qszh = "z"
            Else
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              ' Full spiral: the origin is the element start itself and the spiral length is .Ls.
              Drc = bx
              h = .x
              S = .y
              Fwj = Fwj
              Kdu = .Ls
            End If
            ' Point in the frame of the spiral origin; every later spiral and arc test works in
            ' these coordinates.
            kl = (DDxx - h) * Math.Cos(Fwj) + (DDyy - S) * Math.Sin(Fwj)
            kr = (DDyy - S) * Math.Cos(Fwj) - (DDxx - h) * Math.Sin(Fwj)
            ' A point behind the origin cannot lie on a forward-running element.
            If kl < 0 Then GoTo NextElement
            ' An element with neither spiral length nor radius has no geometry to test.
            If Kdu = 0 And .R <= 0.001 Then GoTo NextElement
            ' br is the tangent angle at the spiral end, and B/Q are the end offsets from the
            ' spiral origin along and across the tangent.
            br = rw * lw * (0.5 * Kdu / .R)
            B = rw * (.R * Math.Sin(Math.Abs(br)) + Kdu / 2 - Kdu ^ 3 / (240 * .R ^ 2))
            Q = lw * (.R * (1 - Math.Cos(br)) + Kdu ^ 2 / (24 * .R))
            ' (a5, a6) is the arc centre, one radius from the spiral end, perpendicular to its
            ' tangent, on the lw side.
            a5 = B + lw * .R * Math.Cos(br + Math.PI / 2)
            a6 = Q + lw * .R * Math.Sin(br + Math.PI / 2)
            ' c0: centre to point; c1: origin to point; c3: centre to origin; c2: origin to spiral
            ' end.
            c0 = Math.Sqrt((kl - a5) ^ 2 + (kr - a6) ^ 2)
            c1 = Math.Sqrt(kl ^ 2 + kr ^ 2)
            c3 = Math.Sqrt(a5 ^ 2 + a6 ^ 2)
            c2 = Math.Sqrt(B ^ 2 + Q ^ 2)
            If .A > 0 Then
              ' Law of cosines in the triangle centre, origin, spiral end: F is the angle at the
              ' centre between the origin and the spiral end.
              E = (.R ^ 2 + c3 ^ 2 - c2 ^ 2) / (2 * .R * c3)
              ' Atan of sqrt(1 - E^2) / E, plus pi when negative, equals the arccosine of E in the
              ' range 0 to pi.
              F = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
              If F < 0 Then F = Math.PI + F
            Else
              ' Without a spiral the arc starts at the origin, so F = 0 and the point is always
              ' judged against the arc.
              F = 0
            End If
            ' J is the angle at the centre between the origin and the point; J of at least F puts
            ' the point past the spiral end, on the arc.
            E = (c0 ^ 2 + c3 ^ 2 - c1 ^ 2) / (2 * c0 * c3)
            J = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
            If J < 0 Then J = Math.PI + J
            ' AZJ and IAJ pair the point and the spiral end with the centre; their difference
            ' times R is the arc length beyond the spiral.
            AZJ = GeometryAngles.ComputeAngle(kl, kr, a5, a6)
            IAJ = GeometryAngles.ComputeAngle(B, Q, a5, a6)
            ' A smaller J means the point falls within the spiral, which is solved by iteration
            ' instead.
            If Not (F <= J) Then GoTo LeftSpiralForward
            ' Distance along the element is spiral length plus arc length; for rw = -1 it is
            ' negative, so the station counts down.
            kl = rw * (Kdu + Math.Abs(IAJ - AZJ) * .R)
            ' Offset is radius minus the centre-to-point distance, signed by lw.
            kr = lw * (.R - c0)
            kk = Drc + kl
            ' The arc covers stations from the spiral end to the element end; the 0.01 slack
            ' accepts points right on a boundary.
            If kk >= bx + .Ls - 0.01 And kk <= by + 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
              kk = ApplyStationOffset(kk)
              ' Arc tangent azimuth: origin azimuth plus AZJ turned a quarter turn toward this
              ' branch's side.
              SharedState.DesignAzimuth = Fwj + AZJ + Math.PI / 2
              ' A single wrap each way brings the value into 0 to 2 pi, assuming the sum is less
              ' than one turn out of range.
              If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
              If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
              SharedState.CurveTypeCode = "lyqx"
              Exit For
            End If

            GoTo NextElement
LeftSpiralForward:
            ' No spiral length leaves nothing to iterate on.
            If Kdu = 0 Then GoTo NextElement
            ' First guess of the arc length along the spiral is the point's along-tangent
            ' distance.
            kk = kl
            ' Each pass evaluates the clothoid at length kk, re-projects the point onto its
            ' tangent there, and moves kk by the along-tangent residual until that residual drops
            ' below 0.0001.
            Do
              ' Series expansion of the clothoid at length kk: br is its tangent angle, kl/kr its
              ' position relative to the origin tangent.
              br = rw * lw * (kk ^ 2 / (2 * .R * Kdu))
              kl = rw * (kk - kk ^ 5 / (40 * .R ^ 2 * Kdu ^ 2) + kk ^ 9 / (3456 * .R ^ 4 * Kdu ^ 4))
              kr = lw * (kk ^ 3 / (6 * .R * Kdu) - kk ^ 7 / (336 * .R ^ 3 * Kdu ^ 3) + kk ^ 11 / (42240 * .R ^ 5 * Kdu ^ 5))
              ' The spiral point is turned from local coordinates into map coordinates (a3, a4).
              a3 = h + kl * Math.Cos(Fwj) - kr * Math.Sin(Fwj)
              a4 = S + kl * Math.Sin(Fwj) + kr * Math.Cos(Fwj)

              ' Point in the frame of the spiral tangent at kk; kl is the residual still to cover,
              ' kr the offset.
              kl = (DDxx - a3) * Math.Cos(Fwj + br) + (DDyy - a4) * Math.Sin(Fwj + br)
              kr = (DDyy - a4) * Math.Cos(Fwj + br) - (DDxx - a3) * Math.Sin(Fwj + br)
              If Math.Abs(kl) < 0.0001 Then
                ' Adds the tiny residual to the converged length, signed by direction, before
                ' turning it into a station.
                kl = rw * (kk + rw * kl)
                kk = Drc + kl
                ' The spiral spans stations bx to bx + Ls; in the truncated example, length 20 to
                ' 80 plus Drc 980 gives 1000 to 1060.
                If kk >= bx - 0.01 And kk <= bx + .Ls + 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
                  kk = ApplyStationOffset(kk)
                  SharedState.DesignAzimuth = Fwj + br
                  If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
                  If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
                  ' The truncated flag set earlier picks which spiral code is stored.
                  If Qszh = "z" Then
                    SharedState.CurveTypeCode = "zlhhqx"
                  Else
                    SharedState.CurveTypeCode = "lhhqx"
                  End If
                  Exit For
                Else
                  GoTo NextElement
                End If
              Else
                ' On the curve's outer side the residual is scaled by R / (R + kr) to damp the
                ' step; otherwise kk moves by the full residual, and Abs keeps the length
                ' non-negative.
                If kr > 0 Then
                  kk = Math.Abs(kk + rw * kl * .R / (.R + kr))
                Else
                  kk = Math.Abs(kk + rw * kl)
                End If
              End If
            Loop Until kr >= 2 * SharedState.RightLimit Or kr <= 2 * SharedState.LeftLimit
          Else
            ' Backward twin of the branch above: the origin lies beyond the start station, and the
            ' virtual origin's station is bx + Mdu.
            If .R = 0 Then .R = 0.0001
            If .A > 0 And Math.Abs(.A * .A / .R - .Ls) > 0.03 Then
              Kdu = .A * .A / .R
              Mdu = Kdu - .Ls
              ll = Mdu
              kl = ll
              kr = Kdu * .R / ll
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              br = rw * lw * ((ll - 0.5 * kl) / kr)
              lx = rw * (kr * Math.Sin(Math.Abs(br)) + kl / 2 - kl ^ 3 / (240 * kr ^ 2))
              ly = lw * (kr * (1 - Math.Cos(br)) + kl ^ 2 / (24 * kr))
              Fwj1 = GeometryAngles.ComputeAngle(lx, ly, 0, 0)
              ac = Math.Sqrt(lx ^ 2 + ly ^ 2)
              h = .x + ac * Math.Cos(Fwj - Math.Abs(br - Fwj1))
              S = .y + ac * Math.Sin(Fwj - Math.Abs(br - Fwj1))
              Fwj = Fwj - br
              Drc = bx + Mdu
              Qszh = "z"
            Else
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              Drc = bx
              h = .x
              S = .y
              Fwj = Fwj
              Kdu = .Ls
            End If
            kl = (DDxx - h) * Math.Cos(Fwj) + (DDyy - S) * Math.Sin(Fwj)
            kr = (DDyy - S) * Math.Cos(Fwj) - (DDxx - h) * Math.Sin(Fwj)
            ' Going backward, a point ahead of the origin along the tangent cannot lie on the
            ' element.
            If kl > 0 Then GoTo NextElement
            If Kdu = 0 And .R <= 0.001 Then GoTo NextElement
            br = rw * lw * (0.5 * Kdu / .R)
            B = rw * (.R * Math.Sin(Math.Abs(br)) + Kdu / 2 - Kdu ^ 3 / (240 * .R ^ 2))
            Q = lw * (.R * (1 - Math.Cos(br)) + Kdu ^ 2 / (24 * .R))
            a5 = B + lw * .R * Math.Cos(br + Math.PI / 2)
            a6 = Q + lw * .R * Math.Sin(br + Math.PI / 2)
            c0 = Math.Sqrt((kl - a5) ^ 2 + (kr - a6) ^ 2)
            c1 = Math.Sqrt(kl ^ 2 + kr ^ 2)
            c3 = Math.Sqrt(a5 ^ 2 + a6 ^ 2)
            c2 = Math.Sqrt(B ^ 2 + Q ^ 2)
            If .A > 0 Then
              E = (.R ^ 2 + c3 ^ 2 - c2 ^ 2) / (2 * .R * c3)
              F = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
              If F < 0 Then F = Math.PI + F
            Else
              F = 0
            End If
            E = (c0 ^ 2 + c3 ^ 2 - c1 ^ 2) / (2 * c0 * c3)
            J = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
            If J < 0 Then J = Math.PI + J
            AZJ = GeometryAngles.ComputeAngle(kl, kr, a5, a6)
            IAJ = GeometryAngles.ComputeAngle(B, Q, a5, a6)
            ' Same arc-or-spiral choice as the forward branch, using the mirrored angle difference
            ' below.
            If Not (F <= J) Then GoTo LeftSpiralBackward
            kl = rw * (Kdu + Math.Abs(AZJ - IAJ) * .R)
            kr = lw * (.R - c0)
            kk = Drc + kl
            ' Bounds are reversed for a descending element: the arc runs from bx - Ls down to the
            ' end station.
            If kk <= bx - .Ls + 0.01 And kk >= by - 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
              kk = ApplyStationOffset(kk)
              SharedState.DesignAzimuth = Fwj + AZJ + Math.PI / 2
              If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
              If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
              SharedState.CurveTypeCode = "lyqx"
              Exit For
            End If
            GoTo NextElement
LeftSpiralBackward:
            If Kdu = 0 Then GoTo NextElement
            kk = kl
            ' Besides the offset bound, this loop also stops once the trial length passes .Ls +
            ' 0.05.
            Do
              br = rw * lw * (kk ^ 2 / (2 * .R * Kdu))
              kl = rw * (kk - kk ^ 5 / (40 * .R ^ 2 * Kdu ^ 2) + kk ^ 9 / (3456 * .R ^ 4 * Kdu ^ 4))
              kr = lw * (kk ^ 3 / (6 * .R * Kdu) - kk ^ 7 / (336 * .R ^ 3 * Kdu ^ 3) + kk ^ 11 / (42240 * .R ^ 5 * Kdu ^ 5))
              a3 = h + kl * Math.Cos(Fwj) - kr * Math.Sin(Fwj)
              a4 = S + kl * Math.Sin(Fwj) + kr * Math.Cos(Fwj)

              kl = (DDxx - a3) * Math.Cos(Fwj + br) + (DDyy - a4) * Math.Sin(Fwj + br)
              kr = (DDyy - a4) * Math.Cos(Fwj + br) - (DDxx - a3) * Math.Sin(Fwj + br)
              If Math.Abs(kl) < 0.0001 Then
                kl = rw * (kk + rw * kl)
                kk = Drc + kl
                ' The backward spiral covers stations bx - Ls up to bx.
                If kk <= bx + 0.01 And kk >= bx - .Ls - 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
                  kk = ApplyStationOffset(kk)
                  SharedState.DesignAzimuth = Fwj + br
                  If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
                  If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
                  If Qszh = "z" Then
                    SharedState.CurveTypeCode = "zlhhqx"
                  Else
                    SharedState.CurveTypeCode = "lhhqx"
                  End If
                  Exit For
                Else
                  GoTo NextElement
                End If
              Else
                If kr > 0 Then
                  kk = Math.Abs(kk + rw * kl * .R / (.R + kr))
                Else
                  kk = Math.Abs(kk + rw * kl)
                End If
              End If
            Loop Until kr >= 2 * SharedState.RightLimit Or kr <= 2 * SharedState.LeftLimit Or Math.Abs(kk) > .Ls + 0.05
          End If
        ' Mirror of the -1 case for the opposite side: the angle subtractions and the quarter-turn
        ' sign change, and the stored codes differ.
        Case 1
          If rw = 1 Then
            If .R = 0 Then .R = 0.0001
            ' Same truncated-spiral test and virtual-origin construction as the -1 branch, with a
            ' plus instead of a minus where the angle is applied.
            If .A > 0 And Math.Abs(.A * .A / .R - .Ls) > 0.03 Then
              Kdu = .A * .A / .R
              Mdu = Kdu - .Ls
              ll = Mdu
              kl = ll
              kr = Kdu * .R / ll
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              br = rw * lw * ((ll - 0.5 * kl) / kr)
              lx = rw * (kr * Math.Sin(Math.Abs(br)) + kl / 2 - kl ^ 3 / (240 * kr ^ 2))
              ly = lw * (kr * (1 - Math.Cos(br)) + kl ^ 2 / (24 * kr))
              Fwj1 = GeometryAngles.ComputeAngle(0, 0, lx, ly)
              ac = Math.Sqrt(lx ^ 2 + ly ^ 2)
              h = .x + ac * Math.Cos(Fwj + Math.PI - Math.Abs(br - Fwj1))
              S = .y + ac * Math.Sin(Fwj + Math.PI - Math.Abs(br - Fwj1))
              Fwj = Fwj - br
              Drc = bx - Mdu
              Qszh = "z"
            Else
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              Drc = bx
              h = .x
              S = .y
              Fwj = Fwj
              Kdu = .Ls
            End If
            kl = (DDxx - h) * Math.Cos(Fwj) + (DDyy - S) * Math.Sin(Fwj)
            kr = (DDyy - S) * Math.Cos(Fwj) - (DDxx - h) * Math.Sin(Fwj)
            If kl < 0 Then GoTo NextElement
            If Kdu = 0 And .R <= 0.001 Then GoTo NextElement
            br = rw * lw * (0.5 * Kdu / .R)
            B = rw * (.R * Math.Sin(Math.Abs(br)) + Kdu / 2 - Kdu ^ 3 / (240 * .R ^ 2))
            Q = lw * (.R * (1 - Math.Cos(br)) + Kdu ^ 2 / (24 * .R))
            a5 = B + lw * .R * Math.Cos(br + Math.PI / 2)
            a6 = Q + lw * .R * Math.Sin(br + Math.PI / 2)
            c0 = Math.Sqrt((kl - a5) ^ 2 + (kr - a6) ^ 2)
            c1 = Math.Sqrt(kl ^ 2 + kr ^ 2)
            c3 = Math.Sqrt(a5 ^ 2 + a6 ^ 2)
            c2 = Math.Sqrt(B ^ 2 + Q ^ 2)
            If .A > 0 Then
              E = (.R ^ 2 + c3 ^ 2 - c2 ^ 2) / (2 * .R * c3)
              F = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
              If F < 0 Then F = Math.PI + F
            Else
              F = 0
            End If
            E = (c0 ^ 2 + c3 ^ 2 - c1 ^ 2) / (2 * c0 * c3)
            J = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
            If J < 0 Then J = Math.PI + J
            AZJ = GeometryAngles.ComputeAngle(kl, kr, a5, a6)
            IAJ = GeometryAngles.ComputeAngle(B, Q, a5, a6)
            ' Points whose angle stays inside the spiral's sweep go to the iterative spiral
            ' solution.
            If Not (F <= J) Then GoTo RightSpiralForward
            kl = rw * (Kdu + Math.Abs(AZJ - IAJ) * .R)
            kr = lw * (.R - c0)
            kk = Drc + kl
            If kk >= bx + .Ls - 0.01 And kk <= by + 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
              kk = ApplyStationOffset(kk)
              ' The quarter turn here is subtracted, opposite to the -1 case, because the centre
              ' lies on the other side.
              SharedState.DesignAzimuth = Fwj + AZJ - Math.PI / 2
              If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
              If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
              SharedState.CurveTypeCode = "ryqx"
              Exit For
            End If
            GoTo NextElement
RightSpiralForward:
            If Kdu = 0 Then GoTo NextElement
            kk = kl
            Do
              br = rw * lw * (kk ^ 2 / (2 * .R * Kdu))
              kl = rw * (kk - kk ^ 5 / (40 * .R ^ 2 * Kdu ^ 2) + kk ^ 9 / (3456 * .R ^ 4 * Kdu ^ 4))
              kr = lw * (kk ^ 3 / (6 * .R * Kdu) - kk ^ 7 / (336 * .R ^ 3 * Kdu ^ 3) + kk ^ 11 / (42240 * .R ^ 5 * Kdu ^ 5))
              a3 = h + kl * Math.Cos(Fwj) - kr * Math.Sin(Fwj)
              a4 = S + kl * Math.Sin(Fwj) + kr * Math.Cos(Fwj)

              kl = (DDxx - a3) * Math.Cos(Fwj + br) + (DDyy - a4) * Math.Sin(Fwj + br)
              kr = (DDyy - a4) * Math.Cos(Fwj + br) - (DDxx - a3) * Math.Sin(Fwj + br)
              If Math.Abs(kl) < 0.0001 Then
                kl = rw * (kk + rw * kl)
                kk = Drc + kl
                If kk >= bx - 0.01 And kk <= bx + .Ls + 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
                  kk = ApplyStationOffset(kk)
                  SharedState.DesignAzimuth = Fwj + br
                  If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
                  If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
                  If Qszh = "z" Then
                    SharedState.CurveTypeCode = "zrhhqx"
                  Else
                    SharedState.CurveTypeCode = "rhhqx"
                  End If
                  Exit For
                Else
                  GoTo NextElement
                End If
              Else
                ' On this side the outer side has negative kr, so its magnitude is used in the
                ' damping factor.
                If kr < 0 Then
                  kk = Math.Abs(kk + rw * kl * .R / (.R + Math.Abs(kr)))
                Else
                  kk = Math.Abs(kk + rw * kl)
                End If
              End If
            Loop Until kr >= 2 * SharedState.RightLimit Or kr <= 2 * SharedState.LeftLimit
          Else
            ' Backward twin of the case-1 branch, with the virtual origin at bx + Mdu.
            If .R = 0 Then .R = 0.0001
            If .A > 0 And Math.Abs(.A * .A / .R - .Ls) > 0.03 Then
              Kdu = .A * .A / .R
              Mdu = Kdu - .Ls
              ll = Mdu
              kl = ll
              kr = Kdu * .R / ll
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              br = rw * lw * ((ll - 0.5 * kl) / kr)
              lx = rw * (kr * Math.Sin(Math.Abs(br)) + kl / 2 - kl ^ 3 / (240 * kr ^ 2))
              ly = lw * (kr * (1 - Math.Cos(br)) + kl ^ 2 / (24 * kr))
              ' This branch reduces Fwj1 by a full turn before use, unlike its case-1 forward
              ' twin.
              Fwj1 = GeometryAngles.ComputeAngle(lx, ly, 0, 0) - 2 * Math.PI
              ac = Math.Sqrt(lx ^ 2 + ly ^ 2)
              h = .x + ac * Math.Cos(Fwj + Math.Abs(br - Fwj1))
              S = .y + ac * Math.Sin(Fwj + Math.Abs(br - Fwj1))
              Fwj = Fwj - br
              Drc = bx + Mdu
              Qszh = "z"
            Else
              dr = Int(Format(.Fw, "####0.000000"))
              dorc = Int(Format((.Fw - dr) * 100, "####0.000000"))
              a2 = Format((.Fw - dr - dorc / 100) * 10000, "####0.000000")
              Fwj = (dr + dorc / 60 + a2 / 3600) * Math.PI / 180
              Drc = bx
              h = .x
              S = .y
              Fwj = Fwj
              Kdu = .Ls
            End If
            kl = (DDxx - h) * Math.Cos(Fwj) + (DDyy - S) * Math.Sin(Fwj)
            kr = (DDyy - S) * Math.Cos(Fwj) - (DDxx - h) * Math.Sin(Fwj)
            ' As with the other backward branch, points ahead of the origin are skipped.
            If kl > 0 Then GoTo NextElement
            If Kdu = 0 And .R <= 0.001 Then GoTo NextElement
            br = rw * lw * (0.5 * Kdu / .R)
            B = rw * (.R * Math.Sin(Math.Abs(br)) + Kdu / 2 - Kdu ^ 3 / (240 * .R ^ 2))
            Q = lw * (.R * (1 - Math.Cos(br)) + Kdu ^ 2 / (24 * .R))
            a5 = B + lw * .R * Math.Cos(br + Math.PI / 2)
            a6 = Q + lw * .R * Math.Sin(br + Math.PI / 2)
            c0 = Math.Sqrt((kl - a5) ^ 2 + (kr - a6) ^ 2)
            c1 = Math.Sqrt(kl ^ 2 + kr ^ 2)
            c3 = Math.Sqrt(a5 ^ 2 + a6 ^ 2)
            c2 = Math.Sqrt(B ^ 2 + Q ^ 2)
            If .A > 0 Then
              E = (.R ^ 2 + c3 ^ 2 - c2 ^ 2) / (2 * .R * c3)
              F = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
              If F < 0 Then F = Math.PI + F
            Else
              F = 0
            End If
            E = (c0 ^ 2 + c3 ^ 2 - c1 ^ 2) / (2 * c0 * c3)
            J = Math.Atan(Math.Sqrt(1 - E ^ 2) / E)
            If J < 0 Then J = Math.PI + J
            AZJ = GeometryAngles.ComputeAngle(kl, kr, a5, a6)
            IAJ = GeometryAngles.ComputeAngle(B, Q, a5, a6)
            If Not (F <= J) Then GoTo RightSpiralBackward
            kl = rw * (Kdu + Math.Abs(IAJ - AZJ) * .R)
            kr = lw * (.R - c0)
            kk = Drc + kl
            ' Descending arc range from bx - Ls down to the end station.
            If kk <= bx - .Ls + 0.01 And kk >= by - 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
              kk = ApplyStationOffset(kk)
              SharedState.DesignAzimuth = Fwj + AZJ - Math.PI / 2
              If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
              If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
              SharedState.CurveTypeCode = "ryqx"
              Exit For
            End If
            GoTo NextElement
RightSpiralBackward:
            If Kdu = 0 Then GoTo NextElement
            kk = kl
            ' Ends on the offset bound or once the trial length passes .Ls + 0.05.
            Do
              br = rw * lw * (kk ^ 2 / (2 * .R * Kdu))
              kl = rw * (kk - kk ^ 5 / (40 * .R ^ 2 * Kdu ^ 2) + kk ^ 9 / (3456 * .R ^ 4 * Kdu ^ 4))
              kr = lw * (kk ^ 3 / (6 * .R * Kdu) - kk ^ 7 / (336 * .R ^ 3 * Kdu ^ 3) + kk ^ 11 / (42240 * .R ^ 5 * Kdu ^ 5))
              a3 = h + kl * Math.Cos(Fwj) - kr * Math.Sin(Fwj)
              a4 = S + kl * Math.Sin(Fwj) + kr * Math.Cos(Fwj)

              kl = (DDxx - a3) * Math.Cos(Fwj + br) + (DDyy - a4) * Math.Sin(Fwj + br)
              kr = (DDyy - a4) * Math.Cos(Fwj + br) - (DDxx - a3) * Math.Sin(Fwj + br)
              If Math.Abs(kl) < 0.0001 Then
                kl = rw * (kk + rw * kl)
                kk = Drc + kl
                If kk >= bx - .Ls - 0.01 And kk <= bx + 0.01 And kr <= SharedState.RightLimit And kr >= SharedState.LeftLimit Then
                  kk = ApplyStationOffset(kk)
                  SharedState.DesignAzimuth = Fwj + br
                  If SharedState.DesignAzimuth < 0 Then SharedState.DesignAzimuth = SharedState.DesignAzimuth + 2 * Math.PI
                  If SharedState.DesignAzimuth > 2 * Math.PI Then SharedState.DesignAzimuth = SharedState.DesignAzimuth - 2 * Math.PI
                  If Qszh = "z" Then
                    SharedState.CurveTypeCode = "zrhhqx"
                  Else
                    SharedState.CurveTypeCode = "rhhqx"
                  End If
                  Exit For
                Else
                  GoTo NextElement
                End If
              Else
                If kr < 0 Then
                  kk = Math.Abs(kk + rw * kl * .R / (.R + Math.Abs(kr)))
                Else
                  kk = Math.Abs(kk + rw * kl)
                End If
              End If
            Loop Until kr >= 2 * SharedState.RightLimit Or kr <= 2 * SharedState.LeftLimit Or Math.Abs(kk) > .Ls + 0.05
          End If
      End Select
' Every rejection jumps here; reaching it on the last element means no element accepted the point,
' so the outputs are cleared and the method returns.
NextElement:
      If ii = xsjms Then SGxx = 0 : SGyy = 0 : Succ = False : Exit Sub
    End With
  Next ii
  ' Only reached through Exit For, so kk holds the offset-adjusted station and kr the offset of
  ' the accepting element.
  SGxx = kk
  SGyy = kr
  Succ = True
End Sub

''' <summary>
''' Turns a continuous station into the station with SharedState.XdlList entries applied; 1-based
''' entries hold come, go and cd values, and SharedState.Degrees gives their count.
''' </summary>
Public Function ApplyStationOffset(ByVal kk As Double) As Double
  On Error Resume Next
  ' Cleared on each call so the flag reflects only this station.
  SharedState.LeftText = ""
  ' Rounds to six decimals through a string, then converts back to Double on assignment.
  kk = Format(kk, "###########0.000000")
  Dim idx As Long
  ' With no entries the station is returned unchanged.
  If SharedState.Degrees <= 0 Then
    ApplyStationOffset = kk
    Exit Function
  End If
  ' One entry: stations up to come are unchanged; later ones are shifted by go minus come.
  If SharedState.Degrees = 1 Then
    If kk <= SharedState.XdlList(1).come Then
      ApplyStationOffset = kk
      Exit Function
    End If
    ApplyStationOffset = kk + SharedState.XdlList(1).go - SharedState.XdlList(1).come
    ' The flag is set when come exceeds go (the station range repeats) and the result falls in go
    ' up to come + ZEROD.
    If SharedState.XdlList(1).come > SharedState.XdlList(1).go And SharedState.XdlList(1).come + SharedState.ZEROD >= ApplyStationOffset And SharedState.XdlList(1).go < ApplyStationOffset Then
      SharedState.LeftText = "dl+"
    End If
    Exit Function
  End If
  ' Interval idx runs from entry idx-1 to entry idx; idx = Degrees + 1 is the open tail after the
  ' last entry. If no interval matches, the function returns 0.
  For idx = 1 To SharedState.Degrees + 1
    If idx = 1 Then
      ' Stations before the first entry need no shift.
      If kk <= SharedState.XdlList(idx).come Then
        ApplyStationOffset = kk
        Exit Function
      End If
    Else
      ' Tail: anything past the last entry's go less its cd is shifted by that cd.
      If idx = SharedState.Degrees + 1 Then
        If kk > SharedState.XdlList(idx - 1).go - SharedState.XdlList(idx - 1).cd Then
          ApplyStationOffset = kk + SharedState.XdlList(idx - 1).cd
          If SharedState.XdlList(idx - 1).come > SharedState.XdlList(idx - 1).go And SharedState.XdlList(idx - 1).come + SharedState.ZEROD >= ApplyStationOffset And SharedState.XdlList(idx - 1).go < ApplyStationOffset Then
            SharedState.LeftText = "dl+"
          End If
          Exit Function
        End If
      End If
      ' Middle intervals are bounded on the continuous scale, with entry idx-1's cd already
      ' removed; e.g. come(1) = 1000, go(1) = 1050, cd(1) = 50 and come(2) = 2000 map kk = 1020 to
      ' 1070.
      If kk <= SharedState.XdlList(idx).come - SharedState.XdlList(idx - 1).cd And kk > SharedState.XdlList(idx - 1).go - SharedState.XdlList(idx - 1).cd Then
        ApplyStationOffset = kk + SharedState.XdlList(idx - 1).cd
        ' Same overlap flag as above, tested against the entry that opened this interval.
        If SharedState.XdlList(idx - 1).come > SharedState.XdlList(idx - 1).go And SharedState.XdlList(idx - 1).come + SharedState.ZEROD >= ApplyStationOffset And SharedState.XdlList(idx - 1).go < ApplyStationOffset Then
          SharedState.LeftText = "dl+"
        End If
        Exit Function
      End If
    End If
  Next idx
End Function
End Module
