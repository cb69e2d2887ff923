' Stand-in for the flow solver (TESolver.exe for thermodynamic models, fns3.exe for the others),
' which cannot be had. One program, installed under both names in the program folder.
' TESolver.exe gets: <solver> "<name>" "<input folder>" "<ElectroFlo folder>"; fns3.exe gets no
' arguments and reads FNS_FName.dat in its working folder. It reads <name>.inp as the program
' writes it and writes <name>.OUT and <name>.sensor.xls in the layout GlbResults reads back, with
' values taken from that input: no flow is solved. An input it cannot read gives Error.log and no
' .OUT.
Public Module Solver
    ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    Public Function Main(ByVal args As String()) As Integer
        Dim folder As String = ""
        Try
            Dim inpName, outName, sensName As String
            Dim thermo As Boolean = args.Length >= 3
            If thermo Then
                folder = Local(args(2))
                inpName = args(1) & ".inp" : outName = args(1) & ".OUT" : sensName = args(1) & ".sensor.xls"
            Else
                Dim f As String() = File.ReadAllLines("FNS_FName.dat").Select(Function(l) l.Trim().Trim("'"c)).ToArray()
                folder = Local(f(0))
                inpName = f(2) : outName = f(4) : sensName = f(5)
            End If
            Dim inp As New Input(File.ReadAllLines(FindFile(folder, inpName)), thermo)
            Dim res As List(Of String) = inp.ResultLines(), sens As List(Of String) = inp.SensorLines()
            File.WriteAllLines(Path.Combine(folder, sensName), sens)
            File.WriteAllLines(Path.Combine(folder, outName), res)
            Return 0
        Catch ex As Exception
            File.WriteAllText(Path.Combine(folder, "Error.log"), "The solver could not read the input file: " & ex.Message & vbCrLf)
            Return 1
        End Try
    End Function

    ''' <summary>The program hands over Windows paths; "\" becomes this system's separator.</summary>
    Function Local(ByVal p As String) As String
        Return p.Replace("\"c, Path.DirectorySeparatorChar)
    End Function

    ''' <summary>The input is named .INP in FNS_FName.dat but written as .inp: the name matches in any case.</summary>
    Function FindFile(ByVal folder As String, ByVal name As String) As String
        Dim p As String = Path.Combine(folder, name)
        If File.Exists(p) Then Return p
        If Directory.Exists(If(folder = "", ".", folder)) Then
            p = Directory.GetFiles(If(folder = "", ".", folder)).FirstOrDefault(Function(x) String.Equals(Path.GetFileName(x), name, StringComparison.OrdinalIgnoreCase))
            If p IsNot Nothing Then Return p
        End If
        Throw New FileNotFoundException("Input file " & Path.Combine(folder, name) & " not found.")
    End Function

    Function Num(ByVal s As String) As Double
        Dim v As Double
        If s IsNot Nothing AndAlso Double.TryParse(s.Trim(), NumberStyles.Float, Inv, v) Then Return v
        Return 0
    End Function

    Function Fmt(ByVal v As Double) As String
        Return v.ToString("R", Inv)
    End Function

    ''' <summary>"id,value id,value " pairs of a TC row.</summary>
    Function Props(ByVal cell As String) As Dictionary(Of Integer, Double)
        Dim d As New Dictionary(Of Integer, Double)
        For Each pv As String In cell.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            d(CInt(pv.Split(","c)(0))) = Num(pv.Split(","c)(1))
        Next
        Return d
    End Function

    Function Words(ByVal line As String) As String()
        Return line.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Class Input
        ReadOnly L As String(), thermo As Boolean
        Dim tEnd, dTime, gravity As Double, transient As Boolean
        ReadOnly bars As New List(Of String()), eps As New List(Of String()), caps As New List(Of String())
        ReadOnly sensors As New List(Of String()), sensorNames As New List(Of String)
        ReadOnly epById As New Dictionary(Of String, String())
        ReadOnly fluids As New Dictionary(Of String, List(Of Double()))   ' fluid ID -> rows T[K], rho, cp, ...
        ' Thermodynamic cycle: end point ID -> property ID -> value; components and heat exchangers as written.
        ReadOnly tcEps As New Dictionary(Of String, Dictionary(Of Integer, Double)), tcOrder As New List(Of String)
        ReadOnly comps As New List(Of String()), hxs As New List(Of String())

        Function At(ByVal marker As String) As Integer
            Dim k As Integer = Array.IndexOf(L, marker)
            If k < 0 Then Throw New InvalidDataException("section """ & marker & """ is missing.")
            Return k
        End Function

        Sub New(ByVal lines As String(), ByVal thermo_ As Boolean)
            L = lines : thermo = thermo_
            Dim m As String() = Words(L(2))                     ' Tref Uref Pref Gravity Tol Dtime TolTRN TEND SWTRN ...
            gravity = Num(m(3)) : dTime = Num(m(5)) : tEnd = Num(m(7))
            transient = m(8).Equals("True", StringComparison.OrdinalIgnoreCase) OrElse m(8) = "1"
            Dim c As String() = Words(L(At("No. of Bars   No. of EPs") + 2))
            Dim k As Integer = At("Section 1: Flow Bar Input") + 5
            For i As Integer = 0 To CInt(c(0)) - 1
                Dim f As String() = L(k + i).Split(ControlChars.Tab)
                If f.Length < 31 Then Throw New InvalidDataException("flow bar row " & (i + 1) & " has " & f.Length & " of 31 fields.")
                bars.Add(f)
            Next
            k = At("EP Variables:") + 4
            For i As Integer = 0 To CInt(c(1)) - 1
                Dim f As String() = Words(L(k + i))
                If f.Length < 11 Then Throw New InvalidDataException("end point row " & (i + 1) & " is incomplete.")
                eps.Add(f) : epById(f(0)) = f
            Next
            For Each f As String() In bars
                For Each id As String In {f(2), f(3)}
                    If Not epById.ContainsKey(id) Then Throw New InvalidDataException("flow bar " & f(0) & " names end point " & id & ", which is not in the EP table.")
                Next
            Next
            ReadFluids()
            k = At("No of Capacitance Nodes")
            For i As Integer = 0 To CInt(Num(L(k + 2))) - 1
                caps.Add(Words(L(k + 6 + i)))
            Next
            k = At("No of Sensor Points")
            For i As Integer = 0 To CInt(Num(L(k + 2))) - 1
                sensors.Add(Words(L(k + 6 + i)))
                sensorNames.Add(L(k + 6 + i).Substring(L(k + 6 + i).IndexOf("'"c)).Trim().Trim("'"c))
            Next
            If thermo Then ReadThermo()
        End Sub

        ''' <summary>Property tables of the fluids written inline; a fluid file must exist.</summary>
        Sub ReadFluids()
            Dim k As Integer = At("<< Fluid Properties >>")
            Dim nist As String = Local(L(k + 1).Trim().Trim(""""c))
            For j As Integer = k + 2 To L.Length - 1
                If L(j).StartsWith("=====") Then Exit For
                If L(j) <> "Fluid ID    Model        Fluid Name" Then Continue For
                Dim f As String() = Words(L(j + 2))
                Dim name As String = L(j + 2).Substring(L(j + 2).IndexOf(f(1)) + f(1).Length).Trim()
                If name.StartsWith("""") Then
                    name = Local(name.Trim(""""c))
                    Dim found As Boolean = If(f(1) = "2", File.Exists(name), Directory.Exists(nist) AndAlso Directory.GetFiles(nist, name, SearchOption.AllDirectories).Length > 0)
                    If Not found Then Throw New FileNotFoundException("fluid file " & name & " not found.")
                ElseIf name <> "MIXTURE" Then
                    Dim rows As New List(Of Double())
                    For r As Integer = 0 To CInt(Num(Words(L(j + 6))(0))) - 1
                        rows.Add(Words(L(j + 9 + r)).Select(Function(s) Num(s)).ToArray())
                    Next
                    fluids(f(0)) = rows
                End If
            Next
        End Sub

        Sub ReadThermo()
            Dim c As String() = Words(L(At("ThermoDynamic Cycle Variables") + 4))
            Dim k As Integer = At("TC EP Variables:") + 4
            For i As Integer = 0 To CInt(c(0)) - 1
                Dim f As String() = L(k + i).Split(ControlChars.Tab)
                tcEps(f(0)) = Props(f(7)) : tcOrder.Add(f(0))
            Next
            k = At("TC Components:") + 4
            For i As Integer = 0 To CInt(c(1)) - 1
                comps.Add(L(k + i).Split(ControlChars.Tab))
            Next
            k = At("Heat Exchangers:") + 4
            For i As Integer = 0 To CInt(c(2)) - 1
                hxs.Add(L(k + i).Split(ControlChars.Tab))
            Next
            ' End point states not set in the input are carried over one-inlet/one-outlet components:
            ' the mass flow is kept, the pressure follows a given pressure ratio (4) or drop (5).
            For pass As Integer = 0 To comps.Count
                For Each cp As String() In comps.Where(Function(x) x(5) = "1" AndAlso x(7) = "1")
                    Dim a = Ep(cp(6)), b = Ep(cp(8)), cprops = Props(cp(4))
                    For Each id As Integer In {1, 2, 4, 9, 11, 12, 13, 15, 16}
                        Dim ratio As Double = 1, drop As Double = 0
                        If id = 1 AndAlso cprops.ContainsKey(4) Then ratio = cprops(4)
                        If id = 1 AndAlso cprops.ContainsKey(5) Then drop = cprops(5)
                        If a.ContainsKey(id) AndAlso Not b.ContainsKey(id) Then
                            b(id) = a(id) * ratio - drop
                        ElseIf b.ContainsKey(id) AndAlso Not a.ContainsKey(id) AndAlso ratio <> 0 Then
                            a(id) = (b(id) + drop) / ratio
                        End If
                    Next
                Next
            Next
            For Each p In tcEps.Values
                If Not p.ContainsKey(10) AndAlso V(p, 15) * V(p, 11) <> 0 Then p(10) = V(p, 9) / (V(p, 15) * V(p, 11))
            Next
        End Sub

        Function Ep(ByVal id As String) As Dictionary(Of Integer, Double)
            If Not tcEps.ContainsKey(id) Then Throw New InvalidDataException("component names TC end point " & id & ", which is not in the TC EP table.")
            Return tcEps(id)
        End Function

        Shared Function V(ByVal p As Dictionary(Of Integer, Double), ByVal id As Integer) As Double
            Return If(p.ContainsKey(id), p(id), 0)
        End Function

        ''' <summary>Fluid property (1 rho, 2 cp) at T [C], interpolated in the fluid's table; 0 without a table.</summary>
        Function Prop(ByVal fluidId As String, ByVal col As Integer, ByVal tC As Double) As Double
            If Not fluids.ContainsKey(fluidId) OrElse fluids(fluidId).Count = 0 Then Return 0
            Dim rows As List(Of Double()) = fluids(fluidId), tK As Double = tC + 273.15
            If tK <= rows(0)(0) Then Return rows(0)(col)
            For i As Integer = 1 To rows.Count - 1
                If tK <= rows(i)(0) Then Return rows(i - 1)(col) + (rows(i)(col) - rows(i - 1)(col)) * (tK - rows(i - 1)(0)) / (rows(i)(0) - rows(i - 1)(0))
            Next
            Return rows(rows.Count - 1)(col)
        End Function

        Function Nodes(ByVal f As String()) As Integer
            Return Math.Max(2, CInt(Num(f(4))))
        End Function

        ''' <summary>Pressure at node i (0-based) of a flow bar: linear between its end points.</summary>
        Function Pressure(ByVal f As String(), ByVal i As Integer) As Double
            Dim p1 As Double = Num(epById(f(2))(7)), p2 As Double = Num(epById(f(3))(7))
            Return p1 + (p2 - p1) * Math.Min(Math.Max(i, 0), Nodes(f) - 1) / (Nodes(f) - 1)
        End Function

        ''' <summary>Per segment: velocity = flow / area, mass flow = rho Q, enthalpy flow = mdot cp T[K].</summary>
        Function Flow(ByVal f As String(), ByVal what As Integer) As Double
            Dim q As Double = Num(f(24)), a As Double = Num(f(8)), t As Double = Num(f(16))
            Dim mdot As Double = Prop(f(1), 1, t) * q
            Return {If(a <> 0, q / a, 0), mdot, mdot * Prop(f(1), 2, t) * (t + 273.15)}(what)
        End Function

        Function Row(ByVal id As String, ByVal vals As IEnumerable(Of Double)) As String
            Return id & " " & String.Join(" ", vals.Select(Function(x) Fmt(x)))
        End Function

        Dim out As List(Of String), cur As Integer

        ''' <summary>A title, blank lines up to where ReadResults skips to, then the rows.</summary>
        Sub Block(ByVal title As String, ByVal skip As Integer, ByVal rows As IEnumerable(Of String))
            out.Add(title)
            Do While out.Count < cur + skip : out.Add("") : Loop
            out.AddRange(rows)
            cur = out.Count
        End Sub

        Public Function ResultLines() As List(Of String)
            out = New List(Of String)
            out.Add("Number of flow bar sections = " & bars.Count)
            out.Add("Number of end points = " & eps.Count)
            cur = 8
            If thermo Then
                out.Add("Number of capacitance nodes = " & caps.Count)
                out.Add("Number of TC end points = " & tcEps.Count)
                out.Add("Number of TC components = " & comps.Count)
                cur = 0
            End If
            If bars.Count > 0 Then
                Block("Flow bar pressures (Pa)", 11, bars.Select(Function(f) Row(f(0), Enumerable.Range(0, Nodes(f)).Select(Function(i) Pressure(f, i)))))
                Block("Flow bar temperatures (C)", 3, bars.Select(Function(f) Row(f(0), Enumerable.Repeat(Num(f(16)), Nodes(f)))))
                Dim titles As String() = {"Velocities (m/s)", "Mass flow rates (kg/s)", "Enthalpy flow rates (W)"}
                For w As Integer = 0 To 2
                    Dim ww As Integer = w
                    Block(titles(w), 3, bars.Select(Function(f) Row(f(0), Enumerable.Repeat(Flow(f, ww), Nodes(f) - 1))))
                Next
            Else
                cur += 6
            End If
            If eps.Count > 0 Then Block("End points: pressure (Pa), temperature (C)", 6, eps.Select(Function(f) Row(f(0), {Num(f(7)), Num(f(3))})))
            If thermo Then
                If caps.Count > 0 Then Block("Capacitance node temperatures (C)", 5, caps.Select(Function(f) Row(f(0), {Num(f(3))})))
                ' Columns: P T u s h v x mdot Vdot velocity area (property IDs of the TC EP table).
                If tcEps.Count > 0 Then Block("TC end points", 7, tcOrder.Select(Function(id) Row(id, {1, 2, 3, 5, 4, 6, 7, 9, 8, 10, 11}.Select(Function(p) V(tcEps(id), p)))))
                For Each t As Integer In {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
                    Dim tt As Integer = t, rows As New List(Of String)
                    For Each cp As String() In comps.Where(Function(x) CInt(Num(x(1))) = tt)
                        rows.AddRange(ComponentRows(cp))
                    Next
                    If rows.Count > 0 Then Block("TC component type " & t, 4, rows)
                Next
            End If
            Return out
        End Function

        ''' <summary>heat, friction head, Darcy f, minor loss, area, perimeter, Re, dp of a one-in/one-out component.</summary>
        Function PipeValues(ByVal cp As String()) As Double()
            Dim a = Ep(cp(6)), b = Ep(cp(8)), dp As Double = V(a, 1) - V(b, 1), rho As Double = V(a, 15)
            Dim cprops = Props(cp(4))
            Dim re As Double = If(V(a, 16) <> 0, rho * V(a, 10) * V(a, 13) / V(a, 16), 0)
            Return {V(a, 9) * (V(b, 4) - V(a, 4)), If(rho * gravity <> 0, dp / (rho * gravity), 0), V(cprops, 7), V(cprops, 8), V(a, 11), V(a, 12), re, dp}
        End Function

        Function ComponentRows(ByVal cp As String()) As List(Of String)
            Dim t As Integer = CInt(Num(cp(1)))
            Dim head As String = cp(0) & " " & cp(6).Replace(" ", ",") & " " & cp(8).Replace(" ", ",") & " "
            Dim rows As New List(Of String)
            If t = 10 Then
                Dim hx As String() = hxs.First(Function(x) x(0) = cp(2))
                Dim ins As String() = Words(cp(6)), outs As String() = Words(cp(8))
                Dim a1 = Ep(ins(0)), a2 = Ep(ins(1)), b1 = Ep(outs(0))
                Dim q As Double = V(a1, 9) * (V(b1, 4) - V(a1, 4)), dtMax As Double = V(a1, 2) - V(a2, 2)
                Dim eff As Double = If(dtMax <> 0, (V(a1, 2) - V(b1, 2)) / dtMax, 0)
                Dim ntu As Double = If(eff > 0 AndAlso eff < 1, -Math.Log(1 - eff), 0)
                rows.Add(head & String.Join(" ", {Fmt(eff), Fmt(ntu), Fmt(If(eff <> 0, Math.Abs(q / (eff * dtMax)) * ntu, 0)), hx(3), hx(5), hx(6), hx(8), Fmt(q)}))
                rows.Add("") : rows.Add("")
                If hx(3) = "2" OrElse hx(6) = "2" Then
                    For Each s As String() In {New String() {hx(3), hx(5)}, New String() {hx(6), hx(8)}}
                        Dim side As String() = comps.FirstOrDefault(Function(x) x(0) = s(1))
                        If s(0) = "2" AndAlso side IsNot Nothing Then
                            Dim pv As Double() = PipeValues(side)
                            rows.Add(side(0) & " " & side(6) & " " & side(8) & " " & side(1) & " " & String.Join(" ", {pv(7), pv(1), pv(2), pv(3), pv(4), pv(5), pv(6)}.Select(Function(x) Fmt(x))))
                        Else
                            rows.Add("")
                        End If
                    Next
                End If
                Return rows
            End If
            Dim a = Ep(cp(6)), b = Ep(cp(8))
            Select Case t
                Case 1, 2, 3            ' heat loss, work, isentropic work, pressure ratio, efficiency, dKE, dPE, dh
                    Dim dh As Double = V(b, 4) - V(a, 4), work As Double = V(a, 9) * dh, eff As Double = V(Props(cp(4)), 1)
                    rows.Add(head & String.Join(" ", {V(Props(cp(4)), 2), work, work * eff, If(V(a, 1) <> 0, V(b, 1) / V(a, 1), 0), eff,
                        (V(b, 10) ^ 2 - V(a, 10) ^ 2) / 2, gravity * (V(b, 14) - V(a, 14)), dh}.Select(Function(x) Fmt(x))))
                Case 4, 5, 6, 7
                    rows.Add(head & String.Join(" ", PipeValues(cp).Select(Function(x) Fmt(x))))
                Case 8
                    Dim pv As Double() = PipeValues(cp)
                    rows.Add(head & Fmt(pv(7)) & " " & Fmt(pv(3)))
                Case 9
                    rows.Add(head)
            End Select
            Return rows
        End Function

        ''' <summary>Header, then one row per time: the sensors in input order (1 temperature, 2 flow rate, 3 pressure),
        ''' the sensor functions (not evaluated: NA), then the fluid's Tmax and Tmin and per loop (flow bars' Loop_ID)
        ''' Tmax, Tmin, Pmax, Pmin, FRmax, FRmin.</summary>
        Public Function SensorLines() As List(Of String)
            Dim fns As String() = L.Where(Function(x) Text.RegularExpressions.Regex.IsMatch(x, "^\d+,S_\d+=")).Select(Function(x) x.Split(","c, "="c)(1)).ToArray()
            Dim loops = bars.GroupBy(Function(f) CInt(Num(f(29)))).OrderBy(Function(g) g.Key).ToList()
            Dim tAll As List(Of Double) = Temps(bars).Concat(eps.Select(Function(e) Num(e(3)))).Concat(tcEps.Values.Where(Function(p) p.ContainsKey(2)).Select(Function(p) p(2))).ToList()
            Dim lines As New List(Of String) From {"Time" & ControlChars.Tab & String.Join(ControlChars.Tab, sensorNames.Concat(fns).Concat({"Tmax", "Tmin"}).Concat(loops.SelectMany(Function(g) {"Tmax", "Tmin", "Pmax", "Pmin", "FRmax", "FRmin"}.Select(Function(n) n & "_" & g.Key))))}
            Dim vals As String = String.Join("", sensors.Select(Function(s) ControlChars.Tab & SensorValue(s)).Concat(fns.Select(Function(n) ControlChars.Tab & "NA")))
            If tAll.Count > 0 Then vals &= String.Join("", {tAll.Max(), tAll.Min()}.Concat(loops.SelectMany(Function(g) LoopValues(g.ToList()))).Select(Function(x) ControlChars.Tab & Fmt(x)))
            Dim steps As Integer = If(transient AndAlso dTime > 0, CInt(Math.Min(1000, Math.Ceiling(tEnd / dTime))), 1)
            For i As Integer = 1 To steps
                lines.Add(Fmt(tEnd * i / steps) & vals)
            Next
            Return lines
        End Function

        ''' <summary>Fluid temperatures of flow bars and of their end points.</summary>
        Function Temps(ByVal fs As IEnumerable(Of String())) As IEnumerable(Of Double)
            Return fs.SelectMany(Function(f) {Num(f(16)), Num(epById(f(2))(3)), Num(epById(f(3))(3))})
        End Function

        ''' <summary>Tmax, Tmin, Pmax, Pmin, FRmax, FRmin of a loop's flow bars (pressures are linear, so the ends bound them).</summary>
        Function LoopValues(ByVal fs As List(Of String())) As Double()
            Dim t As Double() = Temps(fs).ToArray(), p As Double() = fs.SelectMany(Function(f) {Pressure(f, 0), Pressure(f, Nodes(f) - 1)}).ToArray(), q As Double() = fs.Select(Function(f) Num(f(24))).ToArray()
            Return {t.Max(), t.Min(), p.Max(), p.Min(), q.Max(), q.Min()}
        End Function

        Function SensorValue(ByVal s As String()) As String
            Dim bar As String() = bars.FirstOrDefault(Function(f) f(0) = s(3))
            Dim cap As String() = caps.FirstOrDefault(Function(f) f(0) = s(3))
            If s(2) = "1" AndAlso s(1) = "1" AndAlso cap IsNot Nothing Then Return Fmt(Num(cap(3)))
            If s(2) <> "2" OrElse bar Is Nothing Then Return "NA"
            Select Case s(1)
                Case "1" : Return Fmt(Num(bar(16)))
                Case "2" : Return Fmt(Num(bar(24)))
                Case "3" : Return Fmt(Pressure(bar, CInt(Num(s(4))) - 1))
            End Select
            Return "NA"
        End Function
    End Class
End Module
