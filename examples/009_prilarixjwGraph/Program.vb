Imports prilarix.jwGraph

''' <summary>
''' A window with a jwGraphControl plotting two series: a damped sine as a line on Y1 and its
''' envelope as points on Y2. Right-click the chart for its menu (zoom, layout, export ...).
''' </summary>
Module Program
    Sub Main()
        Application.EnableVisualStyles()
        Dim form As New Form With {.Text = "jwGraph example", .ClientSize = New Size(800, 500)}
        Dim graph As New jwGraphControl With {.Dock = DockStyle.Fill}
        graph.Title.Title = "Damped oscillation"
        graph.XAxis.Title = "Time / s"
        graph.Y1Axis.Title = "Signal / V"
        graph.Y2Axis.Title = "Envelope / V"
        graph.Legend.LegendAlwaysVisible = True

        Dim xs = Enumerable.Range(0, 200).Select(Function(i) i * 0.05).ToList()
        Dim line = graph.Series.AddSeries(Series.enumSeriesType.Line, Axis.enumAxisLocation.Primary,
                                          xs, xs.Select(Function(t) Math.Exp(-t / 4) * Math.Sin(3 * t)))
        line.Name = "Signal"
        line.LineWidth = 2
        Dim env = graph.Series.AddSeries(Series.enumSeriesType.Point, Axis.enumAxisLocation.Secondary,
                                         xs.Where(Function(t, i) i Mod 8 = 0), xs.Where(Function(t, i) i Mod 8 = 0).Select(Function(t) Math.Exp(-t / 4)))
        env.Name = "Envelope"
        graph.DoAutoScale()

        form.Controls.Add(graph)
        Application.Run(form)
    End Sub
End Module
