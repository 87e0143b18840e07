' What the tests share: Form1 shown as the program shows it, its controls by name, a wait that
' lets the window's messages run, and PDFs written here.
Module Ayudas

    Function MostrarFormulario() As Form1
        Dim formulario As New Form1
        formulario.Show()
        Application.DoEvents()
        Return formulario
    End Function

    Function Control(ByVal formulario As Form, ByVal nombre As String) As Control
        Return formulario.Controls(nombre)
    End Function

    ' Lets the window's messages run until the condition holds, for twenty seconds at most.
    Function Esperar(ByVal condicion As Func(Of Boolean)) As Boolean
        Dim limite As Date = Date.Now.AddSeconds(20)
        While Not condicion() And Date.Now < limite
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Return condicion()
    End Function

    ' Sets the folder and the closing text, enables "Hacer la tarea" as "Examinar..." does, and
    ' clicks it.
    Sub HacerLaTarea(ByVal formulario As Form1, ByVal carpeta As String, ByVal final As String)
        Control(formulario, "TextBox1").Text = carpeta
        Control(formulario, "TextBox2").Text = final
        Control(formulario, "Button2").Enabled = True
        CType(Control(formulario, "Button2"), Button).PerformClick()
    End Sub

    Function CarpetaNueva() As String
        Dim carpeta As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(carpeta)
        Return carpeta
    End Function

    ' Writes a PDF of blank pages, with its cross-reference table.
    Sub EscribirPdf(ByVal ruta As String, ByVal paginas As Integer)
        Dim objetos As New List(Of String) From {"<< /Type /Catalog /Pages 2 0 R >>", ""}
        Dim hijos As New List(Of String)
        For i As Integer = 1 To paginas
            objetos.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 200 200] >>")
            hijos.Add((i + 2).ToString + " 0 R")
        Next
        objetos(1) = "<< /Type /Pages /Kids [" + String.Join(" ", hijos) + "] /Count " + paginas.ToString + " >>"

        Dim texto As New Text.StringBuilder("%PDF-1.4" + vbLf)
        Dim posiciones As New List(Of Integer)
        For i As Integer = 0 To objetos.Count - 1
            posiciones.Add(texto.Length)
            texto.Append((i + 1).ToString + " 0 obj" + vbLf + objetos(i) + vbLf + "endobj" + vbLf)
        Next
        Dim inicioxref As Integer = texto.Length
        texto.Append("xref" + vbLf + "0 " + (objetos.Count + 1).ToString + vbLf + "0000000000 65535 f " + vbLf)
        For Each posicion As Integer In posiciones
            texto.Append(posicion.ToString("D10") + " 00000 n " + vbLf)
        Next
        texto.Append("trailer" + vbLf + "<< /Size " + (objetos.Count + 1).ToString + " /Root 1 0 R >>" + vbLf)
        texto.Append("startxref" + vbLf + inicioxref.ToString + vbLf + "%%EOF" + vbLf)

        Directory.CreateDirectory(Path.GetDirectoryName(ruta))
        File.WriteAllText(ruta, texto.ToString)
    End Sub

    Function Nombres(ByVal carpeta As String) As String()
        Return Directory.GetFiles(carpeta, "*", SearchOption.AllDirectories).Select(Function(f) f.Substring(carpeta.Length + 1)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

End Module
