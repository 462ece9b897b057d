''' <summary>
''' Цвета
''' </summary>
<PerfolentaType, EnglishAlias("Colors")>
Public NotInheritable Class Цвета

    ''' <summary>
    ''' Private and empty so that Цвета cannot be instantiated. Every member below is Shared and is
    ''' reached through the class name, and the nested structures are the value types that the
    ''' conversion functions take and return.
    ''' </summary>
    Private Sub New()

    End Sub
#Region "Преобразование форматов"

    ''' <summary>
    ''' Преобразовать ЦветHTML в Цвет
    ''' </summary>
    ''' <param name="ЦветHTML">Цвет в формате HTML</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromHtml(ЦветHTML As String) As Цвет
        ' ColorTranslator.FromHtml parses strings such as "#FF8000", the three-digit form "#F80",
        ' or a color name, and throws for text it cannot parse. The resulting System.Drawing.Color
        ' is then wrapped in a new Цвет.
        Return New Цвет(System.Drawing.ColorTranslator.FromHtml(ЦветHTML))
    End Function

    ''' <summary>
    ''' Преобразовать ЦветOLE в Цвет
    ''' </summary>
    ''' <param name="ЦветOLE">Цвет в формате OLE</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromOLE(ЦветOLE As Integer) As Цвет
        ' An OLE color keeps red in the low byte, then green, then blue, so FromOle(255) yields
        ' pure red. ColorTranslator maps values that name system colors to those system colors.
        Return New Цвет(System.Drawing.ColorTranslator.FromOle(ЦветOLE))
    End Function

    ''' <summary>
    ''' Преобразовать ЦветWIN32 в Цвет
    ''' </summary>
    ''' <param name="ЦветWIN32">Цвет в формате WIN32</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromWin32(ЦветWIN32 As Integer) As Цвет
        ' A Win32 COLORREF uses the same red-in-the-low-byte layout, so 255 gives pure red and
        ' &HFF0000 gives pure blue. Unlike FromOle, no system-color lookup is made.
        Return New Цвет(System.Drawing.ColorTranslator.FromWin32(ЦветWIN32))
    End Function

    ''' <summary>
    ''' Преобразовать Цвет в ЦветHTML
    ''' </summary>
    ''' <param name="ЦветHTML"></param>
    ''' <returns>Цвет в формате HTML</returns>
    Public Shared Function ToHtml(ЦветHTML As Цвет) As String
        ' The CType depends on a conversion from Цвет to System.Drawing.Color that Цвет defines.
        ' ToHtml returns "#RRGGBB" for ordinary colors but a name for named and system colors, so
        ' the text is not always hex.
        Return System.Drawing.ColorTranslator.ToHtml(CType(ЦветHTML, System.Drawing.Color))
    End Function

    ''' <summary>
    ''' Преобразовать Цвет в ЦветOLE
    ''' </summary>
    ''' <param name="ЦветOLE"></param>
    ''' <returns>Цвет в формате OLE</returns>
    Public Shared Function ToOLE(ЦветOLE As Цвет) As Integer
        ' ToOle returns an integer with red in the low byte, the layout FromOLE reads back. For
        ' system colors it returns the system-color code instead of the RGB value.
        Return System.Drawing.ColorTranslator.ToOle(CType(ЦветOLE, System.Drawing.Color))
    End Function

    ''' <summary>
    ''' Преобразовать Цвет в ЦветWIN32
    ''' </summary>
    ''' <param name="ЦветWIN32"></param>
    ''' <returns>Цвет в формате WIN32</returns>
    Public Shared Function ToWin32(ЦветWIN32 As Цвет) As Integer
        ' ToWin32 returns the plain red-low-byte RGB integer without alpha, which is the layout
        ' FromWin32 reads.
        Return System.Drawing.ColorTranslator.ToWin32(CType(ЦветWIN32, System.Drawing.Color))
    End Function
#End Region


#Region "YCbCr"

    ''' <summary>
    ''' Преобразовать YCbCr в Цвет
    ''' </summary>
    ''' <param name="YCbCr">YCbCr</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromYCbCr(YCbCr As YCbCr) As Цвет
        ' Unpacks the structure and defers to the three-component overload, so the formula lives
        ' in one place.
        Return FromYCbCr(YCbCr.Y, YCbCr.Cb, YCbCr.Cr)
    End Function

    ''' <summary>
    ''' Преобразовать YCbCr в Цвет
    ''' </summary>
    ''' <param name="Y">Компонент Y</param>
    ''' <param name="Cb">Компонент Cb</param>
    ''' <param name="Cr">Компонент Cr</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromYCbCr(Y As Single, Cb As Single, Cr As Single) As Цвет
        ' Inverse of ToYCbCr for normalized values: Y in 0..1, with Cb and Cr centred on zero at
        ' about -0.5..0.5. Each channel is clamped into 0..1 before scaling, so CByte cannot
        ' overflow, and the 0 * Cb and 0 * Cr terms add nothing. Example: Y = 1, Cb = 0, Cr = 0.5
        ' gives red 1.7011, clamped to 1; green 1 - 0.35725 = 0.64275; and blue 1.
        Dim fR As Single = Math.Max(0, Math.Min(1, CSng(Y + 0 * Cb + 1.4022 * Cr)))
        Dim fG As Single = Math.Max(0, Math.Min(1, CSng(Y - 0.3456 * Cb - 0.7145 * Cr)))
        Dim fB As Single = Math.Max(0, Math.Min(1, CSng(Y + 1.771 * Cb + 0 * Cr)))

        ' Fix truncates toward zero, so a channel of 0.64275 becomes Fix(163.90) = 163 rather than
        ' 164, and only an exact 1 reaches 255. The example above therefore ends as (255, 163,
        ' 255).
        Return New Цвет(CByte(Fix(fR * 255)), CByte(Fix(fG * 255)), CByte(Fix(fB * 255)))
    End Function

    ''' <summary>
    ''' Преобразовать RGB в YCbCr
    ''' </summary>
    ''' <param name="RGB">RGB</param>
    ''' <returns>YCbCr</returns>
    Public Shared Function ToYCbCr(RGB As Цвет) As YCbCr
        ' Channels are scaled from 0..255 to 0..1 first, so all three results are in the
        ' normalized units FromYCbCr expects. Visual Basic names ignore case, so inside this
        ' method the parameter RGB, a Цвет, hides the nested RGB structure.
        Dim fR As Single = RGB.Красный / 255.0F
        Dim fG As Single = RGB.Зеленый / 255.0F
        Dim fB As Single = RGB.Синий / 255.0F

        ' The luma weights sum to 1, so white gives Y = 1, black gives Y = 0, and pure red gives Y
        ' = 0.2989.
        Dim fY As Single = CSng(0.2989 * fR + 0.5866 * fG + 0.1145 * fB)
        ' Cb and Cr are colour differences centred on zero. The coefficients in each row sum to 0,
        ' so every gray with R = G = B gives Cb = Cr = 0, and pure red gives Cb = -0.1687 and Cr =
        ' 0.5.
        Dim fCb As Single = CSng(-0.1687 * fR - 0.3313 * fG + 0.5 * fB)
        Dim fCr As Single = CSng(0.5 * fR - 0.4184 * fG - 0.0816 * fB)

        Return New YCbCr(fY, fCb, fCr)
    End Function
#End Region

#Region "HSL"

    ''' <summary>
    ''' Преобразовать HSL в Цвет
    ''' </summary>
    ''' <param name="HSL">HSL</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromHSL(HSL As HSL) As Цвет
        ' Delegates with the structure's integer hue in degrees and its saturation and lightness
        ' as fractions in 0..1.
        Return FromHSL(HSL.H, HSL.S, HSL.L)
    End Function

    ''' <summary>
    ''' Преобразовать HSL в Цвет
    ''' </summary>
    ''' <param name="H">H</param>
    ''' <param name="S">S</param>
    ''' <param name="L">L</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromHSL(H As Integer, S As Single, L As Single) As Цвет
        Dim r As Byte
        Dim g As Byte
        Dim b As Byte

        ' Zero saturation means gray. All three channels take L * 255 truncated, so L = 0.5 gives
        ' (127, 127, 127), and HueToRGB is not called.
        If S = 0 Then
            r = CByte(Fix(L * 255.0F))
            g = CByte(Fix(L * 255.0F))
            b = CByte(Fix(L * 255.0F))
        Else
            Dim v1 As Single
            Dim v2 As Single
            ' The hue in degrees becomes a fraction of a full turn, so H = 30 gives fH = 0.0833
            ' and H = 360 gives 1.
            Dim fH As Single = H / 360.0F

            ' v2 is the top of the channel range and v1 the bottom, placed symmetrically about L.
            ' With S = 1 and L = 0.5, v2 = 0.5 + 1 - 0.5 = 1 and v1 = 0. Both formulas give 0.5 +
            ' 0.5 * S at L = 0.5, so the switch between them is continuous.
            v2 = If(L < 0.5F, L * (1 + S), L + S - (L * S))
            v1 = 2 * L - v2

            ' Red samples the hue a third of a turn ahead and blue a third behind. Worked case H =
            ' 30, S = 1, L = 0.5: red at 0.4167 lands on the v2 plateau (255), green at 0.0833 is
            ' halfway up the rising ramp (Fix(127.5) = 127), and blue at -0.25 wraps to 0.75 and
            ' gets v1 (0), giving (255, 127, 0).
            r = CByte(Fix(255 * HueToRGB(v1, v2, fH + (1.0F / 3.0F))))
            g = CByte(Fix(255 * HueToRGB(v1, v2, fH)))
            ' Nothing in this method clamps its inputs. An S or L outside 0..1 can push a channel
            ' past 0..255, and CByte then raises OverflowException.
            b = CByte(Fix(255 * HueToRGB(v1, v2, fH - (1.0F / 3.0F))))
        End If

        Return New Цвет(r, g, b)
    End Function

    ''' <summary>
    ''' One hue curve serves all three channels. It rises from v1 to v2 over the first sixth of the
    ''' turn, stays at v2 up to one half, falls back to v1 by two thirds, and stays at v1 for the
    ''' rest.
    ''' </summary>
    Private Shared Function HueToRGB(v1 As Single, v2 As Single, vH As Single) As Single
        ' A single wrap is enough because FromHSL passes fH ± 1/3 with fH in 0..1, so vH lies in
        ' -1/3..4/3. For H = 0, the blue offset becomes 2/3 here.
        If vH < 0 Then
            vH += 1
        End If

        If vH > 1 Then
            vH -= 1
        End If

        ' On the rising ramp with v1 = 0 and v2 = 1, vH = 1/12 returns 6 * 1/12 = 0.5.
        If 6 * vH < 1 Then
            Return (v1 + (v2 - v1) * 6 * vH)
        End If

        If 2 * vH < 1 Then
            Return v2
        End If

        ' The falling ramp mirrors the rising one: it returns v2 at vH = 0.5 and reaches v1 at vH
        ' = 2/3.
        If 3 * vH < 2 Then
            Return (v1 + (v2 - v1) * ((2.0F / 3.0F) - vH) * 6)
        End If

        Return v1
    End Function

    ''' <summary>
    ''' Преобразовать RGB в HSL
    ''' </summary>
    ''' <param name="RGB">RGB</param>
    ''' <returns>HSL</returns>
    Public Shared Function ToHSL(RGB As Цвет) As HSL
        ' Inverse of FromHSL: lightness and saturation come back as fractions in 0..1, and hue
        ' comes back as whole degrees.
        Dim Result As New HSL()

        Dim fR As Single = RGB.Красный / 255.0F
        Dim fG As Single = RGB.Зеленый / 255.0F
        Dim fB As Single = RGB.Синий / 255.0F

        ' The minimum and maximum of the normalized channels give both the lightness and the
        ' chroma. fDelta is zero exactly when all three channels are equal.
        Dim fMin As Single = Math.Min(Math.Min(fR, fG), fB)
        Dim fMax As Single = Math.Max(Math.Max(fR, fG), fB)
        Dim fDelta As Single = fMax - fMin

        Result.L = (fMax + fMin) / 2.0F

        ' Grays have no hue, so H and S are both set to 0. This branch also keeps the divisions
        ' below from dividing by a zero fDelta.
        If fDelta = 0 Then
            Result.H = 0
            Result.S = 0.0F
        Else
            ' Saturation divides chroma by the room available on the dark or the light side of L.
            ' For (255, 127, 0), L = 0.5, so S = 1 / (1 + 0) = 1.
            Result.S = If(Result.L <= 0.5F, fDelta / (fMax + fMin), fDelta / (2 - fMax - fMin))
            Dim fHue As Single

            ' The branch is chosen by which channel is the maximum, tested red, then green, then
            ' blue, so ties go to the earlier channel. Each branch gives a position in turns, with
            ' red centred on 0, green on 1/3 and blue on 2/3.
            If fR = fMax Then
                fHue = CSng(((fG - fB) / 6.0F) / fDelta)
            ElseIf fG = fMax Then
                fHue = CSng((1.0F / 3.0F) + ((fB - fR) / 6.0F) / fDelta)
            Else
                fHue = CSng((2.0F / 3.0F) + ((fR - fG) / 6.0F) / fDelta)
            End If

            ' The red branch yields values down to -1/6 for hues on the magenta side, and adding
            ' one full turn moves them into 0..1.
            If fHue < 0 Then
                fHue += 1
            End If

            If fHue > 1 Then
                fHue -= 1
            End If

            ' Fix truncates the degrees. (255, 127, 0) gives fHue = 0.498 / 6 = 0.0830, and times
            ' 360 that is 29.88, stored as 29. So FromHSL(30, 1, 0.5) followed by ToHSL returns
            ' hue 29, not 30.
            Result.H = CInt(Fix(fHue * 360.0F))
        End If

        Return Result
    End Function


#End Region

#Region "YUV"

    ''' <summary>
    ''' Преобразовать YUV в Цвет
    ''' </summary>
    ''' <param name="YUV">YUV</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromYUV(YUV As YUV) As Цвет
        ' Delegates with the structure's Y, U and V, which ToYUV produces on a 0..255 scale with U
        ' and V offset by 128.
        Return FromYUV(YUV.Y, YUV.U, YUV.V)
    End Function

    ''' <summary>
    ''' Преобразовать YUV в Цвет
    ''' </summary>
    ''' <param name="Y">Y</param>
    ''' <param name="U">U</param>
    ''' <param name="V">V</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromYUV(Y As Double, U As Double, V As Double) As Цвет
        ' U and V are recentred by subtracting 128 before weighting, so Y = U = V = 128 gives
        ' (128, 128, 128). No clamping happens here. If a truncated channel falls outside 0..255,
        ' CByte raises OverflowException, while Fix turns small negatives such as -0.4 into 0.
        Dim r As Byte = CByte(Fix(Y + 1.4075 * (V - 128)))
        Dim g As Byte = CByte(Fix(Y - 0.3455 * (U - 128) - (0.7169 * (V - 128))))
        Dim b As Byte = CByte(Fix(Y + 1.779 * (U - 128)))

        Return New Цвет(r, g, b)
    End Function

    ''' <summary>
    ''' Преобразовать RGB в YUV
    ''' </summary>
    ''' <param name="RGB">RGB</param>
    ''' <returns>YUV</returns>
    Public Shared Function ToYUV(RGB As Цвет) As YUV
        ' Works directly on the 0..255 channels, so Y is on the same scale. The weights sum to 1,
        ' giving Y = 255 for white and 76.245 for pure red.
        Dim dY As Double = RGB.Красный * 0.299 + RGB.Зеленый * 0.587 + RGB.Синий * 0.114
        ' U and V are offset by 128 so that grays land on 128, and they range from about 0.5 to
        ' 255.5. For example, pure red gives V = 127.5 + 128 = 255.5, which the Double fields of
        ' YUV hold without overflow.
        Dim dU As Double = RGB.Красный * -0.168736 + RGB.Зеленый * -0.331264 + RGB.Синий * 0.5 + 128
        Dim dV As Double = RGB.Красный * 0.5 + RGB.Зеленый * -0.418688 + RGB.Синий * -0.081312 + 128

        Return New YUV(dY, dU, dV)
    End Function

#End Region

#Region "CMYK"

    ''' <summary>
    ''' Преобразовать CMYK в Цвет
    ''' </summary>
    ''' <param name="C">C</param>
    ''' <param name="M">M</param>
    ''' <param name="Y">Y</param>
    ''' <param name="K">K</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromCMYK(C As Double, M As Double, Y As Double, K As Double) As Цвет
        ' C, M, Y and K are fractions in 0..1. Each channel is 255 times the share left after its
        ' own ink and after black. Example: C = 0, M = 0.5, Y = 1, K = 0 gives (255, Fix(127.5) =
        ' 127, 0), and K = 1 gives black whatever the other inks are. Inputs outside 0..1 can put
        ' a channel outside 0..255, and CByte then raises OverflowException.
        Dim fCMYKr As Byte = CByte(Fix(255 * (1 - C) * (1 - K)))
        Dim fCMYKg As Byte = CByte(Fix(255 * (1 - M) * (1 - K)))
        Dim fCMYKb As Byte = CByte(Fix(255 * (1 - Y) * (1 - K)))

        Return New Цвет(fCMYKr, fCMYKg, fCMYKb)
    End Function

    ''' <summary>
    ''' Преобразовать CMYK в Цвет
    ''' </summary>
    ''' <param name="CMYK">CMYK</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromCMYK(CMYK As CMYK) As Цвет
        ' Repeats the formula of the four-argument overload inline instead of calling it, so the
        ' two must be changed together to keep their results equal.
        Dim fCMYKr As Byte = CByte(Fix(255 * (1 - CMYK.C) * (1 - CMYK.K)))
        Dim fCMYKg As Byte = CByte(Fix(255 * (1 - CMYK.M) * (1 - CMYK.K)))
        Dim fCMYKb As Byte = CByte(Fix(255 * (1 - CMYK.Y) * (1 - CMYK.K)))

        Return New Цвет(fCMYKr, fCMYKg, fCMYKb)
    End Function

    ''' <summary>
    ''' Преобразовать RGB в CMYK
    ''' </summary>
    ''' <param name="RGB">RGB</param>
    ''' <returns>CMYK</returns>
    Public Shared Function ToCMYK(RGB As Цвет) As CMYK
        ' Channels are scaled to 0..1, and K is the darkness left by the brightest channel. Any
        ' color with a channel at 255 therefore has K = 0.
        Dim dR As Double = RGB.Красный / 255.0R
        Dim dG As Double = RGB.Зеленый / 255.0R
        Dim dB As Double = RGB.Синий / 255.0R
        Dim dK As Double = 1 - Math.Max(Math.Max(dR, dG), dB)
        ' Black returns early because the divisions below use 1 - dK, which is zero exactly when
        ' all three channels are 0.
        If dK = 1 Then Return New CMYK(0, 0, 0, 1)

        ' Each ink is its channel's shortfall from full, rescaled by the non-black range. For
        ' (255, 127, 0): K = 0, C = 0, M = 1 - 0.498 = 0.502, and Y = 1.
        Dim dC As Double = (1 - dR - dK) / (1 - dK)
        Dim dM As Double = (1 - dG - dK) / (1 - dK)
        Dim dY As Double = (1 - dB - dK) / (1 - dK)

        Return New CMYK(dC, dM, dY, dK)
    End Function

#End Region

    ''' <summary>
    ''' Преобразовать Оттенок, Насыщенность, Яркость в Цвет
    ''' </summary>
    ''' <param name="Оттенок">Оттенок 0..360</param>
    ''' <param name="Насыщенность">Насыщенность 0..100</param>
    ''' <param name="Яркость">Яркость 0..100</param>
    ''' <returns>Цвет</returns>
    Public Shared Function ОттенокНасыщенностьЯркость(Оттенок As Integer, Насыщенность As Integer, Яркость As Integer) As Цвет
        ' Negative arguments are mirrored to positive before range reduction, so a hue of -30 is
        ' treated as 30, not as 330.
        If Оттенок < 0 Then Оттенок = -Оттенок
        If Насыщенность < 0 Then Насыщенность = -Насыщенность
        If Яркость < 0 Then Яркость = -Яркость

        ' Only values strictly above the limit are reduced. 360 and 100 pass unchanged, while 370
        ' becomes 10, 150 becomes 50 and 200 becomes 0.
        If Оттенок > 360 Then Оттенок = Оттенок Mod 360
        If Насыщенность > 100 Then Насыщенность = Насыщенность Mod 100
        If Яркость > 100 Then Яркость = Яркость Mod 100

        ' Saturation and brightness become fractions by dividing by 100D, and the Decimal results
        ' widen to the Double fields of HSV. The hue stays in degrees, as FromHSV(HSV) expects.
        Return FromHSV(New HSV(Оттенок, Насыщенность / 100D, Яркость / 100D))
    End Function

#Region "HSV"


    ''' <summary>
    ''' Преобразовать HSV в Цвет
    ''' </summary>
    ''' <param name="HSV">HSV</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromHSV(HSV As HSV) As Цвет
        ' Expects H in degrees 0..360 and S and V as fractions in 0..1. HSV is a structure passed
        ' ByVal, so rewriting HSV.H below changes only this method's copy and never the caller's
        ' value.
        Dim r As Double = 0
        Dim g As Double = 0
        Dim b As Double = 0

        ' Zero saturation gives gray at brightness V, ignoring hue, so V = 0.5 gives (127, 127,
        ' 127).
        If HSV.S = 0 Then
            r = HSV.V
            g = HSV.V
            b = HSV.V
        Else
            ' A hue of 360 is folded to 0 so that it falls in sector 0, like red; dividing it by
            ' 60 would give sector 6.
            If HSV.H = 360 Then
                HSV.H = 0
            Else
                ' After dividing by 60 the hue is a sector position in 0..6, so 90 degrees becomes
                ' 1.5.
                HSV.H = HSV.H / 60
            End If

            ' lKey picks the sector by truncation, and f is the fraction travelled within it. lP1
            ' is the channel floor, lP2 falls from V toward the floor across the sector, and lP3
            ' rises from the floor toward V.
            Dim lKey As Integer = CInt(Fix(HSV.H))
            Dim f As Double = HSV.H - lKey
            Dim lP1 As Double = HSV.V * (1 - HSV.S)
            Dim lP2 As Double = HSV.V * (1 - (HSV.S * f))
            Dim lP3 As Double = HSV.V * (1 - (HSV.S * (1 - f)))

            ' With S = 1, V = 1 and H = 90, this gives lP1 = 0, lP2 = 0.5 and lP3 = 0.5. Case 1
            ' then yields red 0.5, green 1 and blue 0, which becomes (127, 255, 0).
            Select Case lKey
                Case 0
                    r = HSV.V
                    g = lP3
                    b = lP1
                Case 1
                    r = lP2
                    g = HSV.V
                    b = lP1
                Case 2
                    r = lP1
                    g = HSV.V
                    b = lP3
                Case 3
                    r = lP1
                    g = lP2
                    b = HSV.V
                Case 4
                    r = lP3
                    g = lP1
                    b = HSV.V
                ' Case Else covers sector 5, hues from 300 up to 360, where red is full and blue
                ' falls toward the floor. Any lKey outside 0..4, such as one from a hue above 360,
                ' also ends here.
                Case Else
                    r = HSV.V
                    g = lP1
                    b = lP2
            End Select
        End If

        ' Channels are scaled by 255 and truncated, so V = 1 gives 255 but 0.999 gives 254. A V or
        ' S outside 0..1 can make CByte raise OverflowException.
        Return New Цвет(CByte(Fix(r * 255)), CByte(Fix(g * 255)), CByte(Fix(b * 255)))
    End Function

    ''' <summary>
    ''' Преобразовать HSV в Цвет
    ''' </summary>
    ''' <param name="H">H</param>
    ''' <param name="S">S 0..100</param>
    ''' <param name="V">V 0..100</param>
    ''' <returns>Цвет</returns>
    Public Shared Function FromHSV(H As Integer, S As Integer, V As Integer) As Цвет
        ' S and V are percentages turned into fractions. In Visual Basic, / on Integers is
        ' floating division, so 50 / 100 is 0.5. Example: FromHSV(0, 100, 50) gives lP1 = lP3 = 0
        ' and hence (127, 0, 0).
        Return FromHSV(New HSV(H, S / 100, V / 100))
    End Function

    ''' <summary>
    ''' Преобразовать RGB в HSV
    ''' </summary>
    ''' <param name="RGB">RGB</param>
    ''' <returns>HSV</returns>
    Public Shared Function ToHSV(RGB As Цвет) As HSV
        Dim Delta As Double = 0
        Dim min As Double = 0
        Dim H As Double = 0
        ' Works on the raw 0..255 channels held as Doubles, and only at the end is V scaled to
        ' 0..1.
        Dim max As Double = Math.Max(Math.Max(RGB.Красный, RGB.Зеленый), RGB.Синий)
        Dim S As Double

        min = Math.Min(Math.Min(RGB.Красный, RGB.Зеленый), RGB.Синий)
        Delta = max - min
        ' Testing max first keeps black from dividing by zero. S = Delta / max is 0 for every
        ' gray, and that then forces the hue to 0.
        If max = 0 Then S = 0 Else S = Delta / max

        If S = 0 Then
            H = 0
        Else
            ' Sector offsets are in units of 60 degrees: a red maximum gives -1..1 around 0, green
            ' gives 1..3 around 2, and blue gives 3..5 around 4. Ties go to red, then green.
            If RGB.Красный = max Then
                ' CInt makes the subtraction Integer arithmetic, so a negative difference, such as
                ' blue above green, is kept rather than computed in Byte.
                H = ((CInt(RGB.Зеленый) - RGB.Синий) / Delta)
            ElseIf RGB.Зеленый = max Then
                H = 2 + ((CInt(RGB.Синий) - RGB.Красный) / Delta)
            ElseIf RGB.Синий = max Then
                H = 4 + ((CInt(RGB.Красный) - RGB.Зеленый) / Delta)
            End If

            ' Converted to degrees and wrapped: (255, 0, 127) gives (0 - 127) / 255 * 60 = -29.88,
            ' which becomes 330.12. Unlike ToHSL the fraction is kept, so (255, 127, 0) gives
            ' 29.88.
            H = H * 60
            If H < 0 Then
                H = H + 360
            End If
        End If

        ' V is the maximum channel scaled to 0..1, the fraction FromHSV(HSV) reads. H is in
        ' degrees and S is already a fraction.
        Return New HSV(H, S, max / 255)
    End Function

#End Region

#Region "Именованные цвета"
    ''' <summary>
    ''' Shared generator for Случайный, created on the first read and reused afterwards, so
    ''' successive reads draw from one sequence instead of new seeds.
    ''' </summary>
    Private Shared _rnd As Random

    Public Shared ReadOnly Property Случайный As Цвет
        Get
            If _rnd Is Nothing Then
                _rnd = New Random()
            End If

            ' bytes(3) declares four elements with indices 0 to 3. Three random bytes feed the
            ' color, and the fourth is forced to 255.
            Dim bytes(3) As Byte
            _rnd.NextBytes(bytes)
            ' BitConverter follows machine byte order. On little-endian machines index 3 is the
            ' most significant byte of the UInt32, the same byte that is FF in every named-color
            ' literal below.
            bytes(3) = 255

            Return New Цвет(BitConverter.ToUInt32(bytes, 0))
        End Get
    End Property

    ''' <summary>
    ''' System colors: each getter calls FromKnownColor on every read and wraps the result in a new
    ''' Цвет, so nothing is cached here. Several English aliases differ from the KnownColor they
    ''' read; for example, ToolTip reads Info, ButtonText reads ControlText, and DisabledText reads
    ''' GrayText.
    ''' </summary>
    <EnglishAlias("ActiveBorder")>
    Public Shared ReadOnly Property ГраницаАктивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ActiveBorder))
        End Get
    End Property
    <EnglishAlias("InactiveBorder")>
    Public Shared ReadOnly Property ГраницаНеактивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InactiveBorder))
        End Get
    End Property
    <EnglishAlias("ActiveTitleBar")>
    Public Shared ReadOnly Property ЗаголовокАктивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ActiveCaption))
        End Get
    End Property
    <EnglishAlias("InactiveTitleBar")>
    Public Shared ReadOnly Property ЗаголовокНеактивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InactiveCaption))
        End Get
    End Property
    <EnglishAlias("ButtonFace")>
    Public Shared ReadOnly Property Кнопка() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ButtonFace))
        End Get
    End Property
    <EnglishAlias("ButtonHighlight")>
    Public Shared ReadOnly Property КнопкаПодсвеченная() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ButtonHighlight))
        End Get
    End Property

    <EnglishAlias("Highlight")>
    Public Shared ReadOnly Property Подсвеченный() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight))
        End Get
    End Property

    <EnglishAlias("ToolTip")>
    Public Shared ReadOnly Property Подсказка As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Info))
        End Get
    End Property

    <EnglishAlias("ScrollBar")>
    Public Shared ReadOnly Property ПолосаПрокрутки() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ScrollBar))
        End Get
    End Property
    <EnglishAlias("ApplicationWorkspace")>
    Public Shared ReadOnly Property РабочаяОбластьПриложения() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.AppWorkspace))
        End Get
    End Property
    <EnglishAlias("Desktop")>
    Public Shared ReadOnly Property РабочийСтол() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Desktop))
        End Get
    End Property
    <EnglishAlias("WindowFrame")>
    Public Shared ReadOnly Property РамкаОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowFrame))
        End Get
    End Property
    <EnglishAlias("MenuBar")>
    Public Shared ReadOnly Property СтрокаМеню() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.MenuBar))
        End Get
    End Property
    <EnglishAlias("ActiveTitleBarText")>
    Public Shared ReadOnly Property ТекстЗаголовкаАктивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ActiveCaptionText))
        End Get
    End Property
    <EnglishAlias("InactiveTitleBarText")>
    Public Shared ReadOnly Property ТекстЗаголовкаНеактивногоОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InactiveCaptionText))
        End Get
    End Property
    <EnglishAlias("ButtonText")>
    Public Shared ReadOnly Property ТекстКнопки() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlText))
        End Get
    End Property
    <EnglishAlias("DisabledText")>
    Public Shared ReadOnly Property ТекстНедоступный() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.GrayText))
        End Get
    End Property
    <EnglishAlias("WindowText")>
    Public Shared ReadOnly Property ТекстОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText))
        End Get
    End Property
    <EnglishAlias("HighlightText")>
    Public Shared ReadOnly Property ТекстПодсвеченный() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText))
        End Get
    End Property

    <EnglishAlias("ToolTipText")>
    Public Shared ReadOnly Property ТекстПодсказки As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.InfoText))
        End Get
    End Property
    <EnglishAlias("MenuItemText")>
    Public Shared ReadOnly Property ТекстПунктаМеню() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.MenuText))
        End Get
    End Property
    <EnglishAlias("ButtonShadow")>
    Public Shared ReadOnly Property ТеньКнопки() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ButtonShadow))
        End Get
    End Property
    <EnglishAlias("ButtonLightShadow")>
    Public Shared ReadOnly Property ТеньКнопкиСветлая() As Цвет
        Get
            ' The light and dark button shadows, down to ButtonDarkDarkShadow, read the Control
            ' entries of KnownColor rather than entries named after buttons.
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLight))
        End Get
    End Property
    <EnglishAlias("ButtonDarkShadow")>
    Public Shared ReadOnly Property ТеньКнопкиТемная() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDark))
        End Get
    End Property
    <EnglishAlias("ButtonLightLightShadow")>
    Public Shared ReadOnly Property ТеньКнопкиСветлаяСветлая() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLightLight))
        End Get
    End Property
    <EnglishAlias("ButtonDarkDarkShadow")>
    Public Shared ReadOnly Property ТеньКнопкиТемнаяТемная() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlDarkDark))
        End Get
    End Property
    <EnglishAlias("WindowBackground")>
    Public Shared ReadOnly Property ФонОкна() As Цвет
        Get
            Return New Цвет(System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Window))
        End Get
    End Property

    ''' <summary>
    ''' Named colors: each getter builds a fresh Цвет by passing a 32-bit literal to the UInt32
    ''' constructor, with FF in the top byte of every literal. Случайный uses the same Цвет(UInt32)
    ''' path.
    ''' </summary>
    <EnglishAlias("DarkYellow")>
    Public Shared ReadOnly Property ТемноЖелтый() As Цвет
        Get
            Return New Цвет(&HFF808000UI)
        End Get
    End Property

    <EnglishAlias("Aquamarine")>
    Public Shared ReadOnly Property Аквамарин() As Цвет
        Get
            Return New Цвет(&HFF7FFFD4UI)
        End Get
    End Property
    <EnglishAlias("AliceBlue")>
    Public Shared ReadOnly Property АкварельноСиний() As Цвет
        Get
            Return New Цвет(&HFFF0F8FFUI)
        End Get
    End Property
    <EnglishAlias("AntiqueWhite")>
    Public Shared ReadOnly Property АнтикБелый() As Цвет
        Get
            Return New Цвет(&HFFFAEBD7UI)
        End Get
    End Property
    <EnglishAlias("Beige")>
    Public Shared ReadOnly Property Бежевый() As Цвет
        Get
            Return New Цвет(&HFFF5F5DCUI)
        End Get
    End Property
    <EnglishAlias("Snow")>
    Public Shared ReadOnly Property Белоснежный() As Цвет
        Get
            Return New Цвет(&HFFFFFAFAUI)
        End Get
    End Property
    <EnglishAlias("White")>
    Public Shared ReadOnly Property Белый() As Цвет
        Get
            Return New Цвет(&HFFFFFFFFUI)
        End Get
    End Property
    <EnglishAlias("Turquoise")>
    Public Shared ReadOnly Property Бирюзовый() As Цвет
        Get
            Return New Цвет(&HFF40E0D0UI)
        End Get
    End Property
    <EnglishAlias("PaleTurquoise")>
    Public Shared ReadOnly Property БледноБирюзовый() As Цвет
        Get
            Return New Цвет(&HFFAFEEEEUI)
        End Get
    End Property
    <EnglishAlias("PaleGreen")>
    Public Shared ReadOnly Property БледноЗеленый() As Цвет
        Get
            Return New Цвет(&HFF98FB98UI)
        End Get
    End Property
    <EnglishAlias("PaleGoldenrod")>
    Public Shared ReadOnly Property БледноЗолотистый() As Цвет
        Get
            Return New Цвет(&HFFEEE8AAUI)
        End Get
    End Property
    <EnglishAlias("PaleVioletRed")>
    Public Shared ReadOnly Property БледноКрасноФиолетовый() As Цвет
        Get
            Return New Цвет(&HFFDB7093UI)
        End Get
    End Property
    <EnglishAlias("Lavender")>
    Public Shared ReadOnly Property БледноЛиловый() As Цвет
        Get
            Return New Цвет(&HFFE6E6FAUI)
        End Get
    End Property
    <EnglishAlias("BlanchedAlmond")>
    Public Shared ReadOnly Property БледноМиндальный() As Цвет
        Get
            Return New Цвет(&HFFFFEBCDUI)
        End Get
    End Property
    <EnglishAlias("Thistle")>
    Public Shared ReadOnly Property БледноСиреневый() As Цвет
        Get
            Return New Цвет(&HFFD8BFD8UI)
        End Get
    End Property
    <EnglishAlias("CornFlowerBlue")>
    Public Shared ReadOnly Property Васильковый() As Цвет
        Get
            Return New Цвет(&HFF6495EDUI)
        End Get
    End Property
    <EnglishAlias("SpringGreen")>
    Public Shared ReadOnly Property ВесеннеЗеленый() As Цвет
        Get
            Return New Цвет(&HFF00FF7FUI)
        End Get
    End Property
    <EnglishAlias("LightBlue")>
    Public Shared ReadOnly Property Голубой() As Цвет
        Get
            Return New Цвет(&HFFADD8E6UI)
        End Get
    End Property
    <EnglishAlias("LavenderBlush")>
    Public Shared ReadOnly Property ГолубойСКраснымОттенком() As Цвет
        Get
            Return New Цвет(&HFFFFF0F5UI)
        End Get
    End Property
    <EnglishAlias("LightSteelBlue")>
    Public Shared ReadOnly Property ГолубойСоСтальнымОттенком() As Цвет
        Get
            Return New Цвет(&HFFB0C4DEUI)
        End Get
    End Property
    <EnglishAlias("SlateGray")>
    Public Shared ReadOnly Property ГрифельноСерый() As Цвет
        Get
            Return New Цвет(&HFF708090UI)
        End Get
    End Property
    <EnglishAlias("SlateBlue")>
    Public Shared ReadOnly Property ГрифельноСиний() As Цвет
        Get
            Return New Цвет(&HFF6A5ACDUI)
        End Get
    End Property
    <EnglishAlias("BurlyWood")>
    Public Shared ReadOnly Property Древесный() As Цвет
        Get
            Return New Цвет(&HFFDEB887UI)
        End Get
    End Property
    <EnglishAlias("WhiteSmoke")>
    Public Shared ReadOnly Property ДымчатоБелый() As Цвет
        Get
            Return New Цвет(&HFFF5F5F5UI)
        End Get
    End Property
    <EnglishAlias("YellowGreen")>
    Public Shared ReadOnly Property ЖелтоЗеленый() As Цвет
        Get
            Return New Цвет(&HFF9ACD32UI)
        End Get
    End Property
    <EnglishAlias("Yellow")>
    Public Shared ReadOnly Property Желтый() As Цвет
        Get
            Return New Цвет(&HFFFFFF00UI)
        End Get
    End Property
    <EnglishAlias("Moccasin")>
    Public Shared ReadOnly Property ЗамшаСветлый() As Цвет
        Get
            Return New Цвет(&HFFFFE4B5UI)
        End Get
    End Property
    <EnglishAlias("LawnGreen")>
    Public Shared ReadOnly Property ЗеленаяЛужайка() As Цвет
        Get
            Return New Цвет(&HFF7CFC00UI)
        End Get
    End Property
    <EnglishAlias("Chartreuse")>
    Public Shared ReadOnly Property ЗеленоватоЖелтый() As Цвет
        Get
            Return New Цвет(&HFF7FFF00UI)
        End Get
    End Property
    <EnglishAlias("Lime")>
    Public Shared ReadOnly Property ЗеленоватоЛимонный() As Цвет
        Get
            Return New Цвет(&HFF00FF00UI)
        End Get
    End Property
    <EnglishAlias("GreenYellow")>
    Public Shared ReadOnly Property ЗеленоЖелтый() As Цвет
        Get
            Return New Цвет(&HFFADFF2FUI)
        End Get
    End Property
    <EnglishAlias("Green")>
    Public Shared ReadOnly Property Зеленый() As Цвет
        Get
            Return New Цвет(&HFF00A100UI)
        End Get
    End Property
    <EnglishAlias("ForestGreen")>
    Public Shared ReadOnly Property ЗеленыйЛес() As Цвет
        Get
            Return New Цвет(&HFF228B22UI)
        End Get
    End Property
    <EnglishAlias("Goldenrod")>
    Public Shared ReadOnly Property Золотистый() As Цвет
        Get
            Return New Цвет(&HFFDAA520UI)
        End Get
    End Property
    <EnglishAlias("Gold")>
    Public Shared ReadOnly Property Золотой() As Цвет
        Get
            Return New Цвет(&HFFFFD700UI)
        End Get
    End Property
    <EnglishAlias("Indigo")>
    Public Shared ReadOnly Property Индиго() As Цвет
        Get
            Return New Цвет(&HFF4B0082UI)
        End Get
    End Property
    <EnglishAlias("IndianRed")>
    Public Shared ReadOnly Property Киноварь() As Цвет
        Get
            Return New Цвет(&HFFCD5C5CUI)
        End Get
    End Property
    <EnglishAlias("FireBrick")>
    Public Shared ReadOnly Property Кирпичный() As Цвет
        Get
            Return New Цвет(&HFFB22222UI)
        End Get
    End Property
    <EnglishAlias("SaddleBrown")>
    Public Shared ReadOnly Property КожаноКоричневый() As Цвет
        Get
            Return New Цвет(&HFF8B4513UI)
        End Get
    End Property
    <EnglishAlias("Coral")>
    Public Shared ReadOnly Property Коралловый() As Цвет
        Get
            Return New Цвет(&HFFFF7F50UI)
        End Get
    End Property
    <EnglishAlias("Brown")>
    Public Shared ReadOnly Property Коричневый() As Цвет
        Get
            Return New Цвет(&HFFA52A2AUI)
        End Get
    End Property
    <EnglishAlias("RoyalBlue")>
    Public Shared ReadOnly Property КоролевскиГолубой() As Цвет
        Get
            Return New Цвет(&HFF4169E1UI)
        End Get
    End Property
    <EnglishAlias("VioletRed")>
    Public Shared ReadOnly Property КрасноФиолетовый() As Цвет
        Get
            Return New Цвет(&HFFD02090UI)
        End Get
    End Property
    <EnglishAlias("Red")>
    Public Shared ReadOnly Property Красный() As Цвет
        Get
            Return New Цвет(&HFFFF0000UI)
        End Get
    End Property
    <EnglishAlias("Cream")>
    Public Shared ReadOnly Property Кремовый() As Цвет
        Get
            Return New Цвет(&HFFFFFBF0UI)
        End Get
    End Property
    <EnglishAlias("Azure")>
    Public Shared ReadOnly Property Лазурный() As Цвет
        Get
            Return New Цвет(&HFFF0FFFFUI)
        End Get
    End Property
    <EnglishAlias("LimeGreen")>
    Public Shared ReadOnly Property ЛимонноЗеленый() As Цвет
        Get
            Return New Цвет(&HFF32CD32UI)
        End Get
    End Property
    <EnglishAlias("LemonChiffon")>
    Public Shared ReadOnly Property Лимонный() As Цвет
        Get
            Return New Цвет(&HFFFFFACDUI)
        End Get
    End Property
    <EnglishAlias("Salmon")>
    Public Shared ReadOnly Property Лосось() As Цвет
        Get
            Return New Цвет(&HFFFA8072UI)
        End Get
    End Property
    <EnglishAlias("LightSalmon")>
    Public Shared ReadOnly Property ЛососьСветлый() As Цвет
        Get
            Return New Цвет(&HFFFFA07AUI)
        End Get
    End Property
    <EnglishAlias("DarkSalmon")>
    Public Shared ReadOnly Property ЛососьТемный() As Цвет
        Get
            Return New Цвет(&HFFE9967AUI)
        End Get
    End Property
    <EnglishAlias("Linen")>
    Public Shared ReadOnly Property Льняной() As Цвет
        Get
            Return New Цвет(&HFFFAF0E6UI)
        End Get
    End Property
    <EnglishAlias("Crimson")>
    Public Shared ReadOnly Property Малиновый() As Цвет
        Get
            Return New Цвет(&HFFDC143CUI)
        End Get
    End Property
    <EnglishAlias("MintCream")>
    Public Shared ReadOnly Property МятныйКрем() As Цвет
        Get
            Return New Цвет(&HFFF5FFFAUI)
        End Get
    End Property
    <EnglishAlias("NavajoWhite")>
    Public Shared ReadOnly Property НавахоБелый() As Цвет
        Get
            Return New Цвет(&HFFFFDEADUI)
        End Get
    End Property
    <EnglishAlias("DeepSkyBlue")>
    Public Shared ReadOnly Property НасыщенноНебесноГолубой() As Цвет
        Get
            Return New Цвет(&HFF00BFFFUI)
        End Get
    End Property
    <EnglishAlias("DeepPink")>
    Public Shared ReadOnly Property НасыщенноРозовый() As Цвет
        Get
            Return New Цвет(&HFFFF1493UI)
        End Get
    End Property
    <EnglishAlias("SkyBlue")>
    Public Shared ReadOnly Property НебесноГолубой() As Цвет
        Get
            Return New Цвет(&HFF87CEEBUI)
        End Get
    End Property
    <EnglishAlias("MediumAquaMarine")>
    Public Shared ReadOnly Property НейтральноАквамариновый() As Цвет
        Get
            Return New Цвет(&HFF66CDAAUI)
        End Get
    End Property
    <EnglishAlias("MediumTurquoise")>
    Public Shared ReadOnly Property НейтральноБирюзовый() As Цвет
        Get
            Return New Цвет(&HFF48D1CCUI)
        End Get
    End Property
    <EnglishAlias("MediumSpringGreen")>
    Public Shared ReadOnly Property НейтральноВесеннеЗеленый() As Цвет
        Get
            Return New Цвет(&HFF00FA9AUI)
        End Get
    End Property
    <EnglishAlias("MediumSlateBlue")>
    Public Shared ReadOnly Property НейтральноГрифельноСиний() As Цвет
        Get
            Return New Цвет(&HFF7B68EEUI)
        End Get
    End Property
    <EnglishAlias("MediumGreen")>
    Public Shared ReadOnly Property НейтральноЗеленый() As Цвет
        Get
            Return New Цвет(&HFFC0DCC0UI)
        End Get
    End Property
    <EnglishAlias("Peru")>
    Public Shared ReadOnly Property НейтральноКоричневый() As Цвет
        Get
            Return New Цвет(&HFFCD853FUI)
        End Get
    End Property
    <EnglishAlias("MediumPurple")>
    Public Shared ReadOnly Property НейтральноПурпурный() As Цвет
        Get
            Return New Цвет(&HFF9370DBUI)
        End Get
    End Property
    <EnglishAlias("MediumGray")>
    Public Shared ReadOnly Property НейтральноСерый() As Цвет
        Get
            Return New Цвет(&HFFA0A0A4UI)
        End Get
    End Property
    <EnglishAlias("MediumBlue")>
    Public Shared ReadOnly Property НейтральноСиний() As Цвет
        Get
            Return New Цвет(&HFF0000CDUI)
        End Get
    End Property
    <EnglishAlias("MediumVioletRed")>
    Public Shared ReadOnly Property НейтральноФиолетовоКрасный() As Цвет
        Get
            Return New Цвет(&HFFC71585UI)
        End Get
    End Property
    <EnglishAlias("Olive")>
    Public Shared ReadOnly Property Оливковый() As Цвет
        Get
            ' Olive uses the same literal as DarkYellow, so the two properties return equal
            ' values.
            Return New Цвет(&HFF808000UI)
        End Get
    End Property
    <EnglishAlias("OrangeRed")>
    Public Shared ReadOnly Property ОранжевоКрасный() As Цвет
        Get
            Return New Цвет(&HFFFF4500UI)
        End Get
    End Property
    <EnglishAlias("Orange")>
    Public Shared ReadOnly Property Оранжевый() As Цвет
        Get
            Return New Цвет(&HFFFFA500UI)
        End Get
    End Property
    <EnglishAlias("Orchid")>
    Public Shared ReadOnly Property Орхидея() As Цвет
        Get
            Return New Цвет(&HFFDA70D6UI)
        End Get
    End Property
    <EnglishAlias("MediumOrchid")>
    Public Shared ReadOnly Property ОрхидеяНейтральный() As Цвет
        Get
            Return New Цвет(&HFFBA55D3UI)
        End Get
    End Property
    <EnglishAlias("DarkOrchid")>
    Public Shared ReadOnly Property ОрхидеяТемный() As Цвет
        Get
            Return New Цвет(&HFF9932CCUI)
        End Get
    End Property
    <EnglishAlias("Sienna")>
    Public Shared ReadOnly Property Охра() As Цвет
        Get
            Return New Цвет(&HFFA0522DUI)
        End Get
    End Property
    <EnglishAlias("SeaShell")>
    Public Shared ReadOnly Property Перламутровый() As Цвет
        Get
            Return New Цвет(&HFFFFF5EEUI)
        End Get
    End Property
    <EnglishAlias("PeachPuff")>
    Public Shared ReadOnly Property Персиковый() As Цвет
        Get
            Return New Цвет(&HFFFFDAB9UI)
        End Get
    End Property
    <EnglishAlias("SandyBrown")>
    Public Shared ReadOnly Property ПесочноКоричневый() As Цвет
        Get
            Return New Цвет(&HFFF4A460UI)
        End Get
    End Property
    <EnglishAlias("MidnightBlue")>
    Public Shared ReadOnly Property ПолночноСиний() As Цвет
        Get
            Return New Цвет(&HFF191970UI)
        End Get
    End Property
    <EnglishAlias("GhostWhite")>
    Public Shared ReadOnly Property ПризрачноБелый() As Цвет
        Get
            Return New Цвет(&HFFF8F8FFUI)
        End Get
    End Property
    <EnglishAlias("Purple")>
    Public Shared ReadOnly Property Пурпурный() As Цвет
        Get
            Return New Цвет(&HFF800080UI)
        End Get
    End Property
    <EnglishAlias("Wheat")>
    Public Shared ReadOnly Property Пшеничный() As Цвет
        Get
            Return New Цвет(&HFFF5DEB3UI)
        End Get
    End Property
    <EnglishAlias("RosyBrown")>
    Public Shared ReadOnly Property РозовоКоричневый() As Цвет
        Get
            Return New Цвет(&HFFBC8F8FUI)
        End Get
    End Property
    <EnglishAlias("Pink")>
    Public Shared ReadOnly Property Розовый() As Цвет
        Get
            Return New Цвет(&HFFFFC0CBUI)
        End Get
    End Property
    <EnglishAlias("HoneyDew")>
    Public Shared ReadOnly Property Роса() As Цвет
        Get
            Return New Цвет(&HFFF0FFF0UI)
        End Get
    End Property
    <EnglishAlias("Tan")>
    Public Shared ReadOnly Property РыжеватоКоричневый() As Цвет
        Get
            Return New Цвет(&HFFD2B48CUI)
        End Get
    End Property
    <EnglishAlias("LightSlateGray")>
    Public Shared ReadOnly Property СветлоГрифельноСерый() As Цвет
        Get
            Return New Цвет(&HFF778899UI)
        End Get
    End Property
    <EnglishAlias("LightSlateBlue")>
    Public Shared ReadOnly Property СветлоГрифельноСиний() As Цвет
        Get
            Return New Цвет(&HFF8470FFUI)
        End Get
    End Property
    <EnglishAlias("LightYellow")>
    Public Shared ReadOnly Property СветлоЖелтый() As Цвет
        Get
            Return New Цвет(&HFFFFFFE0UI)
        End Get
    End Property
    <EnglishAlias("LightGoldenRodYellow")>
    Public Shared ReadOnly Property СветлоЖелтыйЗолотистый() As Цвет
        Get
            Return New Цвет(&HFFFAFAD2UI)
        End Get
    End Property
    <EnglishAlias("LightGreen")>
    Public Shared ReadOnly Property СветлоЗеленый() As Цвет
        Get
            Return New Цвет(&HFF90EE90UI)
        End Get
    End Property
    <EnglishAlias("LightGoldenRod")>
    Public Shared ReadOnly Property СветлоЗолотистый() As Цвет
        Get
            Return New Цвет(&HFFFFEC8BUI)
        End Get
    End Property
    <EnglishAlias("LightCoral")>
    Public Shared ReadOnly Property СветлоКоралловый() As Цвет
        Get
            Return New Цвет(&HFFF08080UI)
        End Get
    End Property
    <EnglishAlias("Bisque")>
    Public Shared ReadOnly Property СветлоКоричневый() As Цвет
        Get
            Return New Цвет(&HFFFFE4C4UI)
        End Get
    End Property
    <EnglishAlias("LightSkyBlue")>
    Public Shared ReadOnly Property СветлоНебесноГолубой() As Цвет
        Get
            Return New Цвет(&HFF87CEFAUI)
        End Get
    End Property
    <EnglishAlias("LightPink")>
    Public Shared ReadOnly Property СветлоРозовый() As Цвет
        Get
            Return New Цвет(&HFFFFB6C1UI)
        End Get
    End Property
    <EnglishAlias("LightGray")>
    Public Shared ReadOnly Property СветлоСерый() As Цвет
        Get
            Return New Цвет(&HFFD3D3D3UI)
        End Get
    End Property
    <EnglishAlias("Gainsboro")>
    Public Shared ReadOnly Property СеребристоСерый() As Цвет
        Get
            Return New Цвет(&HFFDCDCDCUI)
        End Get
    End Property
    <EnglishAlias("Silver")>
    Public Shared ReadOnly Property Серебряный() As Цвет
        Get
            Return New Цвет(&HFFC0C0C0UI)
        End Get
    End Property
    <EnglishAlias("CadetBlue")>
    Public Shared ReadOnly Property СероСиний() As Цвет
        Get
            Return New Цвет(&HFF5F9EA0UI)
        End Get
    End Property
    <EnglishAlias("Gray")>
    Public Shared ReadOnly Property Серый() As Цвет
        Get
            Return New Цвет(&HFFC0C0C0UI)
        End Get
    End Property
    <EnglishAlias("DodgerBlue")>
    Public Shared ReadOnly Property СинеСерый() As Цвет
        Get
            Return New Цвет(&HFF1E90FFUI)
        End Get
    End Property
    <EnglishAlias("BlueViolet")>
    Public Shared ReadOnly Property СинеФиолетовый() As Цвет
        Get
            Return New Цвет(&HFF8A2BE2UI)
        End Get
    End Property
    <EnglishAlias("Blue")>
    Public Shared ReadOnly Property Синий() As Цвет
        Get
            Return New Цвет(&HFF0000FFUI)
        End Get
    End Property
    <EnglishAlias("SteelBlue")>
    Public Shared ReadOnly Property СинийСоСтальнымОттенком() As Цвет
        Get
            Return New Цвет(&HFF4682B4UI)
        End Get
    End Property
    <EnglishAlias("PowderBlue")>
    Public Shared ReadOnly Property СинийСПороховымОттенком() As Цвет
        Get
            Return New Цвет(&HFFB0E0E6UI)
        End Get
    End Property
    <EnglishAlias("Plum")>
    Public Shared ReadOnly Property Сливовый() As Цвет
        Get
            Return New Цвет(&HFFDDA0DDUI)
        End Get
    End Property
    <EnglishAlias("Ivory")>
    Public Shared ReadOnly Property СлоноваяКость() As Цвет
        Get
            Return New Цвет(&HFFFFFFF0UI)
        End Get
    End Property
    <EnglishAlias("OldLace")>
    Public Shared ReadOnly Property СтароеКружево() As Цвет
        Get
            Return New Цвет(&HFFFDF5E6UI)
        End Get
    End Property
    <EnglishAlias("DarkTurquoise")>
    Public Shared ReadOnly Property ТемноБирюзовый() As Цвет
        Get
            Return New Цвет(&HFF00CED1UI)
        End Get
    End Property
    <EnglishAlias("Maroon")>
    Public Shared ReadOnly Property ТемноБордовый() As Цвет
        Get
            Return New Цвет(&HFF800000UI)
        End Get
    End Property
    <EnglishAlias("DarkSlateGray")>
    Public Shared ReadOnly Property ТемноГрифельноСерый() As Цвет
        Get
            Return New Цвет(&HFF2F4F4FUI)
        End Get
    End Property
    <EnglishAlias("DarkSlateBlue")>
    Public Shared ReadOnly Property ТемноГрифельноСиний() As Цвет
        Get
            Return New Цвет(&HFF483D8BUI)
        End Get
    End Property
    <EnglishAlias("DarkGreen")>
    Public Shared ReadOnly Property ТемноЗеленый() As Цвет
        Get
            Return New Цвет(&HFF006400UI)
        End Get
    End Property
    <EnglishAlias("DarkGoldenRod")>
    Public Shared ReadOnly Property ТемноЗолотистый() As Цвет
        Get
            Return New Цвет(&HFFB8860BUI)
        End Get
    End Property
    <EnglishAlias("DarkRed")>
    Public Shared ReadOnly Property ТемноКрасный() As Цвет
        Get
            Return New Цвет(&HFF8B0000UI)
        End Get
    End Property
    <EnglishAlias("DarkOliveGreen")>
    Public Shared ReadOnly Property ТемноОливковоЗеленый() As Цвет
        Get
            Return New Цвет(&HFF556B2FUI)
        End Get
    End Property
    <EnglishAlias("DarkOrange")>
    Public Shared ReadOnly Property ТемноОранжевый() As Цвет
        Get
            Return New Цвет(&HFFFF8C00UI)
        End Get
    End Property
    <EnglishAlias("DarkGray")>
    Public Shared ReadOnly Property ТемноСерый() As Цвет
        Get
            Return New Цвет(&HFF808080UI)
        End Get
    End Property
    <EnglishAlias("DarkBlue")>
    Public Shared ReadOnly Property ТемноСиний() As Цвет
        Get
            Return New Цвет(&HFF00008BUI)
        End Get
    End Property
    <EnglishAlias("DarkViolet")>
    Public Shared ReadOnly Property ТемноФиолетовый() As Цвет
        Get
            Return New Цвет(&HFF940094UI)
        End Get
    End Property
    <EnglishAlias("HotPink")>
    Public Shared ReadOnly Property ТеплоРозовый() As Цвет
        Get
            Return New Цвет(&HFFFF69B4UI)
        End Get
    End Property
    <EnglishAlias("Tomato")>
    Public Shared ReadOnly Property Томатный() As Цвет
        Get
            Return New Цвет(&HFFFF6347UI)
        End Get
    End Property
    <EnglishAlias("PapayaWhip")>
    Public Shared ReadOnly Property ТопленоеМолоко() As Цвет
        Get
            Return New Цвет(&HFFFFEFD5UI)
        End Get
    End Property
    <EnglishAlias("Olivedrab")>
    Public Shared ReadOnly Property ТусклоОливковый() As Цвет
        Get
            Return New Цвет(&HFF6B8E23UI)
        End Get
    End Property
    <EnglishAlias("MistyRose")>
    Public Shared ReadOnly Property ТусклоРозовый() As Цвет
        Get
            Return New Цвет(&HFFFFE4E1UI)
        End Get
    End Property
    <EnglishAlias("DimGray")>
    Public Shared ReadOnly Property ТусклоСерый() As Цвет
        Get
            Return New Цвет(&HFF696969UI)
        End Get
    End Property
    <EnglishAlias("Navy")>
    Public Shared ReadOnly Property Ультрамарин() As Цвет
        Get
            Return New Цвет(&HFF000080UI)
        End Get
    End Property
    <EnglishAlias("Violet")>
    Public Shared ReadOnly Property Фиолетовый() As Цвет
        Get
            Return New Цвет(&HFFEE82EEUI)
        End Get
    End Property
    <EnglishAlias("Magenta")>
    Public Shared ReadOnly Property Фуксин() As Цвет
        Get
            Return New Цвет(&HFFFF00FFUI)
        End Get
    End Property
    <EnglishAlias("DarkMagenta")>
    Public Shared ReadOnly Property ФуксинТемный() As Цвет
        Get
            Return New Цвет(&HFF8B008BUI)
        End Get
    End Property
    <EnglishAlias("Fuchsia")>
    Public Shared ReadOnly Property Фуксия() As Цвет
        Get
            ' Fuchsia uses the same literal as Magenta.
            Return New Цвет(&HFFFF00FFUI)
        End Get
    End Property
    <EnglishAlias("Khaki")>
    Public Shared ReadOnly Property Хаки() As Цвет
        Get
            Return New Цвет(&HFFF0E68CUI)
        End Get
    End Property
    <EnglishAlias("DarkKhaki")>
    Public Shared ReadOnly Property ХакиТемный() As Цвет
        Get
            Return New Цвет(&HFFBDB76BUI)
        End Get
    End Property
    <EnglishAlias("Seagreen")>
    Public Shared ReadOnly Property ЦветМорскойВолны() As Цвет
        Get
            Return New Цвет(&HFF2E8B57UI)
        End Get
    End Property
    <EnglishAlias("MediumSeaGreen")>
    Public Shared ReadOnly Property ЦветМорскойВолныНейтральный() As Цвет
        Get
            Return New Цвет(&HFF3CB371UI)
        End Get
    End Property
    <EnglishAlias("LightSeaGreen")>
    Public Shared ReadOnly Property ЦветМорскойВолныСветлый() As Цвет
        Get
            Return New Цвет(&HFF20B2AAUI)
        End Get
    End Property
    <EnglishAlias("DarkSeaGreen")>
    Public Shared ReadOnly Property ЦветМорскойВолныТемный() As Цвет
        Get
            Return New Цвет(&HFF8FBC8FUI)
        End Get
    End Property
    <EnglishAlias("FloralWhite")>
    Public Shared ReadOnly Property ЦветокБелый() As Цвет
        Get
            Return New Цвет(&HFFFFFAF0UI)
        End Get
    End Property
    <EnglishAlias("Cyan")>
    Public Shared ReadOnly Property Циан() As Цвет
        Get
            Return New Цвет(&HFF00FFFFUI)
        End Get
    End Property
    <EnglishAlias("Aqua")>
    Public Shared ReadOnly Property ЦианАкварельный() As Цвет
        Get
            ' Aqua uses the same literal as Cyan.
            Return New Цвет(&HFF00FFFFUI)
        End Get
    End Property
    <EnglishAlias("Teal")>
    Public Shared ReadOnly Property ЦианНейтральный() As Цвет
        Get
            Return New Цвет(&HFF008080UI)
        End Get
    End Property
    <EnglishAlias("LightCyan")>
    Public Shared ReadOnly Property ЦианСветлый() As Цвет
        Get
            Return New Цвет(&HFFE0FFFFUI)
        End Get
    End Property
    <EnglishAlias("DarkCyan")>
    Public Shared ReadOnly Property ЦианТемный() As Цвет
        Get
            Return New Цвет(&HFF008B8BUI)
        End Get
    End Property
    <EnglishAlias("Black")>
    Public Shared ReadOnly Property Черный() As Цвет
        Get
            Return New Цвет(&HFF000000UI)
        End Get
    End Property
    <EnglishAlias("CornSilk")>
    Public Shared ReadOnly Property ШелковыйОттенок() As Цвет
        Get
            Return New Цвет(&HFFFFF8DCUI)
        End Get
    End Property
    <EnglishAlias("Chocolate")>
    Public Shared ReadOnly Property Шоколадный() As Цвет
        Get
            Return New Цвет(&HFFD2691EUI)
        End Get
    End Property
#End Region

#Region "Структуры"

    ''' <summary>
    ''' Mutable holder for four ink fractions, as ToCMYK produces and FromCMYK(CMYK) reads. The
    ''' constructor and setters store values as given, without range checks.
    ''' </summary>
    Public Structure CMYK
        Private _c As Double

        Private _m As Double

        Private _y As Double

        Private _k As Double

        Public Sub New(c As Double, m As Double, y As Double, k As Double)
            _c = c
            _m = m
            _y = y
            _k = k
        End Sub

        Public Property C() As Double
            Get
                Return _c
            End Get
            Set(value As Double)
                _c = value
            End Set
        End Property

        Public Property M() As Double
            Get
                Return _m
            End Get
            Set(value As Double)
                _m = value
            End Set
        End Property

        Public Property [Y]() As Double
            Get
                Return _y
            End Get
            Set(value As Double)
                _y = value
            End Set
        End Property

        Public Property K() As Double
            Get
                Return _k
            End Get
            Set(value As Double)
                _k = value
            End Set
        End Property

        ''' <summary>
        ''' Compares all four components with exact Double equality, so values computed along
        ''' different paths may differ by rounding and compare unequal. Visual Basic names ignore
        ''' case, so here the parameter cmyk hides the type name CMYK, and cmyk.C reads the
        ''' argument.
        ''' </summary>
        Public Function Equals(cmyk As CMYK) As Boolean
            Return C = cmyk.C AndAlso M = cmyk.M AndAlso [Y] = cmyk.[Y] AndAlso K = cmyk.K
        End Function
    End Structure

    ''' <summary>
    ''' Three byte channels, each settable; the Byte type itself limits every channel to 0..255.
    ''' </summary>
    Public Structure RGB
        Private _r As Byte

        Private _g As Byte

        Private _b As Byte

        Public Sub New(r As Byte, g As Byte, b As Byte)
            _r = r
            _g = g
            _b = b
        End Sub

        Public Property R() As Byte
            Get
                Return _r
            End Get
            Set(value As Byte)
                _r = value
            End Set
        End Property

        Public Property G() As Byte
            Get
                Return _g
            End Get
            Set(value As Byte)
                _g = value
            End Set
        End Property

        Public Property B() As Byte
            Get
                Return _b
            End Get
            Set(value As Byte)
                _b = value
            End Set
        End Property

        ''' <summary>
        ''' Field-by-field comparison of the three bytes, which is exact because they are integers.
        ''' The parameter rgb hides the type name RGB, as in the other Equals methods.
        ''' </summary>
        Public Function Equals(rgb As RGB) As Boolean
            Return R = rgb.R AndAlso G = rgb.G AndAlso B = rgb.B
        End Function
    End Structure

    ''' <summary>
    ''' Holds Y, U and V on the scale ToYUV uses: Y in 0..255 and U, V offset by 128. They are
    ''' stored as Double so that values such as 255.5 fit.
    ''' </summary>
    Public Structure YUV
        Private _y As Double

        Private _u As Double

        Private _v As Double

        Public Sub New(y As Double, u As Double, v As Double)
            _y = y
            _u = u
            _v = v
        End Sub

        Public Property [Y]() As Double
            Get
                Return _y
            End Get
            Set(value As Double)
                _y = value
            End Set
        End Property

        Public Property U() As Double
            Get
                Return _u
            End Get
            Set(value As Double)
                _u = value
            End Set
        End Property

        Public Property V() As Double
            Get
                Return _v
            End Get
            Set(value As Double)
                _v = value
            End Set
        End Property

        ''' <summary>
        ''' Exact Double comparison of all three components.
        ''' </summary>
        Public Function Equals(yuv As YUV) As Boolean
            Return [Y] = yuv.[Y] AndAlso U = yuv.U AndAlso V = yuv.V
        End Function
    End Structure

    ''' <summary>
    ''' Hue is an Integer in degrees, matching ToHSL's truncation, while saturation and lightness
    ''' are Single fractions in 0..1.
    ''' </summary>
    Public Structure HSL
        Private _h As Integer

        Private _s As Single

        Private _l As Single

        Public Sub New(h As Integer, s As Single, l As Single)
            _h = h
            _s = s
            _l = l
        End Sub

        Public Property H() As Integer
            Get
                Return _h
            End Get
            Set(value As Integer)
                _h = value
            End Set
        End Property

        Public Property S() As Single
            Get
                Return _s
            End Get
            Set(value As Single)
                _s = value
            End Set
        End Property

        Public Property L() As Single
            Get
                Return _l
            End Get
            Set(value As Single)
                _l = value
            End Set
        End Property

        ''' <summary>
        ''' Compares all three components exactly. A value run through FromHSL and then ToHSL can
        ''' compare unequal to the original; for example, hue 30 comes back as 29.
        ''' </summary>
        Public Function Equals(hsl As HSL) As Boolean
            Return H = hsl.H AndAlso S = hsl.S AndAlso L = hsl.L
        End Function
    End Structure

    ''' <summary>
    ''' Normalized values as ToYCbCr returns them: Y in 0..1, with Cb and Cr centred on zero.
    ''' </summary>
    Public Structure YCbCr
        Private _y As Single

        Private _cb As Single

        Private _cr As Single

        Public Sub New(y As Single, cb As Single, cr As Single)
            _y = y
            _cb = cb
            _cr = cr
        End Sub

        Public Property [Y]() As Single
            Get
                Return _y
            End Get
            Set(value As Single)
                _y = value
            End Set
        End Property

        Public Property Cb() As Single
            Get
                Return _cb
            End Get
            Set(value As Single)
                _cb = value
            End Set
        End Property

        Public Property Cr() As Single
            Get
                Return _cr
            End Get
            Set(value As Single)
                _cr = value
            End Set
        End Property

        ''' <summary>
        ''' Exact Single comparison of the three components, with Y resolving to this structure's
        ''' own property.
        ''' </summary>
        Public Function Equals(ycbcr As YCbCr) As Boolean
            Return Y = ycbcr.Y AndAlso Cb = ycbcr.Cb AndAlso Cr = ycbcr.Cr
        End Function
    End Structure

    ''' <summary>
    ''' Hue in degrees as a Double, with S and V as fractions in 0..1. FromHSV(HSV) may change H,
    ''' but only on its own ByVal copy, never on a caller's instance.
    ''' </summary>
    Public Structure HSV
        Private _h As Double

        Private _s As Double

        Private _v As Double

        Public Sub New(h As Double, s As Double, v As Double)
            _h = h
            _s = s
            _v = v
        End Sub

        Public Property H() As Double
            Get
                Return _h
            End Get
            Set(value As Double)
                _h = value
            End Set
        End Property

        Public Property S() As Double
            Get
                Return _s
            End Get
            Set(value As Double)
                _s = value
            End Set
        End Property

        Public Property V() As Double
            Get
                Return _v
            End Get
            Set(value As Double)
                _v = value
            End Set
        End Property

        ''' <summary>
        ''' Exact Double comparison of H, S and V. A hue of 360 and a hue of 0 compare unequal, even
        ''' though FromHSV turns both into the same color.
        ''' </summary>
        Public Function Equals(hsv As HSV) As Boolean
            Return H = hsv.H AndAlso S = hsv.S AndAlso V = hsv.V
        End Function
    End Structure
#End Region

End Class
