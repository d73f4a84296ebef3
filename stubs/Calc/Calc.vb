''' <summary>
''' Stand-in for the traction solver rsc\Calc.exe, an outside program that cannot be had here. It
''' reads rsc/param.dat as Form1 writes it (image, E, h, h - DeltaH, Poisson's ratio, input file,
''' output file, calibration factor) and the deformation file that it names, a row of x, y, u, v in
''' pixels for each point. For each point it writes into the output file x and y in micrometres and
''' the traction (Tx, Ty) of a layer fixed at its bottom under uniform shear:
''' T = E / (2 (1 + Poisson's ratio)) * u / (h - DeltaH), with u in micrometres.
''' </summary>
Module Calc

    Sub Main()
        Dim param() As String = File.ReadAllLines("rsc/param.dat")
        Dim shearModulus As Double = CDbl(param(1)) / (2 * (1 + CDbl(param(4))))
        Dim depth As Double = CDbl(param(3))
        Dim fcal As Double = CDbl(param(7))

        Using output As New StreamWriter(param(6))
            For Each row In File.ReadAllLines(param(5))
                Dim v() As Double = Array.ConvertAll(row.Split({" "c}, StringSplitOptions.RemoveEmptyEntries),
                                                    Function(s) Double.Parse(s, CultureInfo.InvariantCulture))
                If v.Length = 4 Then
                    output.WriteLine(String.Join(" ", Array.ConvertAll({v(0) * fcal, v(1) * fcal,
                                                                        shearModulus * v(2) * fcal / depth,
                                                                        shearModulus * v(3) * fcal / depth},
                                                                       Function(x) x.ToString("R", CultureInfo.InvariantCulture))))
                End If
            Next
        End Using
    End Sub
End Module
