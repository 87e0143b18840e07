' The window's jobs, run through Form1 as the program shows it. They stand in one class, so that
' they run one after another.
Public Class Form1Tests

    <Fact>
    Sub AlEmpezarMuestraLaVentana()
        Using formulario As Form1 = MostrarFormulario()
            Assert.Equal("SytaTor por Marta Gil Soto", formulario.Text)
            Assert.Equal("Directorio que contiene los ficheros pdf:", Control(formulario, "Label1").Text)
            Assert.Equal("Examinar...", Control(formulario, "Button1").Text)
            Assert.Equal("Texto final:", Control(formulario, "Label4").Text)
            Assert.Equal("pág", Control(formulario, "TextBox2").Text)
            Assert.Equal("Hacer la tarea", Control(formulario, "Button2").Text)
            Assert.False(Control(formulario, "Button2").Enabled)
        End Using
    End Sub

    ' Clicks "Examinar..." and answers the folder dialog once it is open: OK with the root folder
    ' chosen, or Cancel. Returns the texts that the dialog showed.
    Private Function Examinar(ByVal formulario As Form1, ByVal aceptar As Boolean) As List(Of String)
        Dim textos As New List(Of String)
        Dim reloj As New Timer With {.Interval = 100}
        AddHandler reloj.Tick,
            Sub()
                Dim dialogo As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f IsNot formulario)
                If dialogo Is Nothing Then Exit Sub
                reloj.Stop()
                For Each hijo As Control In dialogo.Controls
                    textos.Add(hijo.Text)
                    If TypeOf hijo Is TreeView Then
                        Dim arbol As TreeView = CType(hijo, TreeView)
                        arbol.SelectedNode = arbol.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) "/".Equals(n.Tag))
                    End If
                Next
                If aceptar Then dialogo.AcceptButton.PerformClick() Else dialogo.CancelButton.PerformClick()
            End Sub
        reloj.Start()
        CType(Control(formulario, "Button1"), Button).PerformClick()
        reloj.Dispose()
        Return textos
    End Function

    <Fact>
    Sub ExaminarPoneLaCarpetaElegida()
        Using formulario As Form1 = MostrarFormulario()
            Assert.Contains("Dónde están los ficheros pdf", Examinar(formulario, True))
            Assert.Equal("/", Control(formulario, "TextBox1").Text)
            Assert.True(Control(formulario, "Button2").Enabled)

            Examinar(formulario, False)
            Assert.False(Control(formulario, "Button2").Enabled)
        End Using
    End Sub

    <Fact>
    Sub HacerLaTareaPoneLasPaginasEnCadaNombre()
        Dim carpeta As String = CarpetaNueva()
        EscribirPdf(Path.Combine(carpeta, "informe.pdf"), 3)
        EscribirPdf(Path.Combine(carpeta, "sub", "carta.pdf"), 1)
        ' A larger folder, so that the window paints while the worker runs.
        For i As Integer = 1 To 998
            EscribirPdf(Path.Combine(carpeta, "sub", "f" + i.ToString + ".pdf"), 2)
        Next
        Using formulario As Form1 = MostrarFormulario()
            HacerLaTarea(formulario, carpeta, "pág")
            Assert.True(Esperar(Function() Control(formulario, "Button2").Text = "Hacer la tarea"))

            Dim ficheros As String() = Nombres(carpeta)
            Assert.Contains("informe - 3 pág.pdf", ficheros)
            Assert.Contains(Path.Combine("sub", "carta - 1 pág.pdf"), ficheros)
            Assert.Equal(998, ficheros.Count(Function(n) n.EndsWith(" - 2 pág.pdf")))
            Assert.Equal("Procesados: 1000 de 1000 ficheros.", Control(formulario, "Label2").Text)
            Assert.StartsWith("Procesando: " + carpeta, Control(formulario, "Label3").Text)
        End Using
        Directory.Delete(carpeta, True)
    End Sub

    <Fact>
    Sub HacerLaTareaSigueLasReglasDelNombre()
        Dim carpeta As String = CarpetaNueva()
        EscribirPdf(Path.Combine(carpeta, "hecho pág.pdf"), 2)
        EscribirPdf(Path.Combine(carpeta, "informe.pdf"), 3)
        EscribirPdf(Path.Combine(carpeta, "informe - 3 pág.pdf"), 5)
        File.WriteAllText(Path.Combine(carpeta, "roto.pdf"), "no es un pdf")
        Dim largo As String = New String("l"c, 250) + ".pdf"
        EscribirPdf(Path.Combine(carpeta, largo), 1)
        Dim sinfinal As String = CarpetaNueva()
        EscribirPdf(Path.Combine(sinfinal, "informe.pdf"), 3)
        Using formulario As Form1 = MostrarFormulario()
            ' A name that already ends in the closing text is left alone, a taken name gets a
            ' counter, and a file that can't be read as a PDF or can't be renamed (here, as the
            ' new name would be too long) keeps its name.
            HacerLaTarea(formulario, carpeta, "pág")
            Assert.True(Esperar(Function() Control(formulario, "Button2").Text = "Hacer la tarea"))
            Assert.Equal({"hecho pág.pdf", "informe - 3 pág.pdf", "informe_1 - 3 pág.pdf", largo, "roto.pdf"}, Nombres(carpeta))

            ' A folder that can't be read ends the run with its reason, and the window stays.
            HacerLaTarea(formulario, Path.Combine(carpeta, "no existe"), "pág")
            Assert.True(Esperar(Function() Control(formulario, "Label3").Text.Contains("no existe")))
            Assert.True(Esperar(Function() Control(formulario, "Button2").Text = "Hacer la tarea"))

            ' With no closing text the name ends in the page count.
            HacerLaTarea(formulario, sinfinal, "")
            Assert.True(Esperar(Function() Control(formulario, "Button2").Text = "Hacer la tarea"))
            Assert.Equal({"informe - 3.pdf"}, Nombres(sinfinal))
        End Using
        Directory.Delete(carpeta, True)
        Directory.Delete(sinfinal, True)
    End Sub

    <Fact>
    Sub CancelarParaEntreFicheros()
        Dim carpeta As String = CarpetaNueva()
        For i As Integer = 1 To 2000
            EscribirPdf(Path.Combine(carpeta, "f" + i.ToString + ".pdf"), 1)
        Next
        Using formulario As Form1 = MostrarFormulario()
            HacerLaTarea(formulario, carpeta, "pág")
            ' Waits without letting the window's messages run, for those would run until the end.
            Assert.True(Threading.SpinWait.SpinUntil(Function() Directory.EnumerateFiles(carpeta, "* pág.pdf").Any(), 20000))
            CType(Control(formulario, "Button2"), Button).PerformClick()

            Dim renombrados As Integer = Nombres(carpeta).Count(Function(n) n.EndsWith(" - 1 pág.pdf"))
            Assert.InRange(renombrados, 1, 1999)
            Assert.All(Nombres(carpeta), Sub(n) Assert.Matches("^f\d+( - 1 pág)?\.pdf$", n))
            Assert.Equal("Hacer la tarea", Control(formulario, "Button2").Text)
            ' The worker has stopped: no file is renamed later, and the window stays open.
            Threading.Thread.Sleep(200)
            Application.DoEvents()
            Assert.Equal(renombrados, Nombres(carpeta).Count(Function(n) n.EndsWith(" - 1 pág.pdf")))
            Assert.True(formulario.Visible)

            ' Closing the window during a run lets the worker go on to the end.
            HacerLaTarea(formulario, carpeta, "pág")
            formulario.Close()
            Assert.True(Threading.SpinWait.SpinUntil(Function() Nombres(carpeta).All(Function(n) n.EndsWith(" - 1 pág.pdf")), 20000))
        End Using
        Directory.Delete(carpeta, True)
    End Sub

End Class
