Imports System.IO
Imports System.Runtime.InteropServices


Public Class Form1
    Dim encastellano As Boolean = True

    Public Declare Function NumeroDePaginasEnFicheroPdf Lib "usarmupdf.dll" Alias "NumPagsInPdf@4" (ByVal fichpdf As String) As Integer
    Dim trabajando As Boolean
    Dim extensionpdf As String = "pdf"

    Dim comoterminar As String
    Dim cantprocesados As UInt32 = 0

    Dim canttotalficheros As Integer

    Dim parar As Boolean = False
    Dim hilo As System.Threading.Thread

    Dim idiom As New Idiomas

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim s As New FolderBrowserDialog()
        s.RootFolder = System.Environment.SpecialFolder.MyComputer
        s.Description = idiom.DondePdfs
        If s.ShowDialog <> Windows.Forms.DialogResult.OK Then
            Me.Button2.Enabled = False
            s.Dispose()
            Exit Sub
        End If

        Me.TextBox1.Text = s.SelectedPath
        Me.Button2.Enabled = True
        s.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        cantprocesados = 0

        If trabajando = False Then
            ' The closing text is read once, so editing the box during a run has no effect.
            comoterminar = Me.TextBox2.Text

            hilo = New System.Threading.Thread(AddressOf subproceso)
            parar = False
            ' Set before the start, so that a worker that ends at once leaves it False.
            trabajando = True
            hilo.Start()
            Me.Button2.Text = idiom.Cancelar

        Else
            trabajando = False
            parar = True
            ' Waits for the worker to stop before the button is relabelled.
            hilo.Join()
            Me.Button2.Text = idiom.Proceder

        End If
    End Sub

    Private Sub subproceso()
        Dim i As Integer = 0
        canttotalficheros = 0
        Dim lista As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        ' The whole list is read before any rename, so renamed files are not visited again in this
        ' run.
        Try
            lista = My.Computer.FileSystem.GetFiles(Me.TextBox1.Text, FileIO.SearchOption.SearchAllSubDirectories, "*.pdf")
        Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
            ' A folder that can't be read, or one of its subfolders, ends the run with nothing
            ' renamed, and the reason is shown.
            ponertexto(Me.Label3, ex.Message)
            lista = New List(Of String)().AsReadOnly()
        End Try
        canttotalficheros = lista.Count

        While i < lista.Count
            ' Cancel is only checked between files, so the current file always finishes.
            If parar = True Then Exit Sub
            procesarunfichero(lista(i))
            i += 1
        End While

        trabajando = False
        ponertexto(Me.Button2, idiom.Proceder)
    End Sub

    ' Hands a text to a control on the window's thread, without waiting for it.
    ' Once the window is closed there is nothing to show, and the worker goes on.
    Private Sub ponertexto(ByVal control As Control, ByVal texto As String)
        Try
            Me.BeginInvoke(Sub() control.Text = texto)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Private Sub procesarunfichero(ByRef rutaalfichero As String)
        ponertexto(Me.Label3, idiom.Procesando + rutaalfichero)
        cantprocesados += 1
        ponertexto(Me.Label2, idiom.Procesados + cantprocesados.ToString + idiom.De + canttotalficheros.ToString + idiom.Ficheros)
        Dim nombresinext = Path.GetFileNameWithoutExtension(rutaalfichero)
        'Si se quiere poner un texto al final y ya el fichero acaba con esto, no se hace nada
        If nombresinext.EndsWith(comoterminar) And comoterminar.Length > 0 Then
            Exit Sub
        End If

        Dim separador As String
        ' With no closing text the name ends in the page count, as in "informe - 12.pdf".
        If comoterminar.Length > 0 Then
            separador = " "
        Else
            separador = ""
        End If

        Dim numpags As Integer = obtenernumerodepaginas(rutaalfichero)
        'Si no se puede obtener el numero de paginas no se hace nada
        If numpags < 1 Then Exit Sub

        Dim separadordirectorio As String
        ' A root folder such as "C:\" already ends with the separator, so none is added.
        If Path.GetDirectoryName(rutaalfichero).EndsWith(Path.DirectorySeparatorChar.ToString) Then
            separadordirectorio = ""
        Else
            separadordirectorio = Path.DirectorySeparatorChar.ToString
        End If
        Dim nombredestino As String = Path.GetDirectoryName(rutaalfichero) + separadordirectorio + nombresinext + " - " + numpags.ToString() + separador + comoterminar + "." + extensionpdf
        Dim contador As Integer = 1

        ' Adds a counter until the name is free. For "informe.pdf" with 12 pages and "pag", it
        ' tries "informe - 12 pag.pdf", then "informe_1 - 12 pag.pdf", then "informe_2 - 12
        ' pag.pdf".
        While My.Computer.FileSystem.FileExists(nombredestino)
            nombredestino = Path.GetDirectoryName(rutaalfichero) + separadordirectorio + nombresinext + "_" + contador.ToString + " - " + numpags.ToString() + separador + comoterminar + "." + extensionpdf
            contador += 1
        End While

        ' A file that can't be renamed, as one open in another program, keeps its name.
        Try
            Rename(rutaalfichero, nombredestino)
        Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
        End Try

    End Sub

    Private Function obtenernumerodepaginas(ByVal ficheropdf As String) As Integer

        Return NumeroDePaginasEnFicheroPdf(ficheropdf)

    End Function


    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run before any Idiomas field is read.
        idiom.rellenar(encastellano)
        Me.Text = idiom.TituloVentana

        Label1.Text = idiom.DirectorioContenedor
        Me.Button1.Text = idiom.Examinar
        Me.Label4.Text = idiom.CadenaFinal
        Me.Button2.Enabled = False
        ' The worker thread in subproceso hands its writes to Label2, Label3 and Button2 to this
        ' thread through ponertexto; it still reads TextBox1 directly.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        Me.Button2.Text = idiom.Proceder
        Me.comoterminar = idiom.FinalPorDefecto
        Me.TextBox2.Text = comoterminar
    End Sub
End Class


Public Class Idiomas
    Public TituloVentana As String
    Public DirectorioContenedor As String
    Public Examinar As String
    Public CadenaFinal As String
    Public Proceder As String
    Public FinalPorDefecto As String
    Public Procesando As String
    Public Procesados As String
    Public Ficheros As String
    Public De As String
    Public Cancelar As String
    Public DondePdfs As String

    Public Sub rellenar(ByVal EnCastellano As Boolean)
        If EnCastellano = True Then
            TituloVentana = "SytaTor por Marta Gil Soto"
            DirectorioContenedor = "Directorio que contiene los ficheros pdf:"
            Examinar = "Examinar..."
            CadenaFinal = "Texto final:"
            Proceder = "Hacer la tarea"
            FinalPorDefecto = "pág"
            Procesando = "Procesando: "
            Procesados = "Procesados: "
            Ficheros = " ficheros."
            De = " de "
            Cancelar = "Cancelar"
            DondePdfs = "Dónde están los ficheros pdf"
        Else
            TituloVentana = "SytaTor by Marta Gil Soto"
            DirectorioContenedor = "Folder that contains the pdf files:"
            Examinar = "Examine..."
            CadenaFinal = "Final text:"
            Proceder = "Do the task"
            FinalPorDefecto = "pag"
            Procesando = "Processing: "
            Procesados = "Processed: "
            Ficheros = " files"
            De = " of "
            Cancelar = "Cancel"
            DondePdfs = "Where are the pdf files"
        End If

    End Sub

End Class
