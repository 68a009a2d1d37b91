Imports System.IO
Imports Xunit

' Each test starts the built program under the display of the run and drives its real window
' with xdotool, as a user does.
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly cartella As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly listino As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "listino.xml")
    Private ReadOnly programma As Process

    Public Sub New()
        Directory.CreateDirectory(cartella)
        Dim avvio As New ProcessStartInfo("mono", "ImportaSIX.exe") With {.UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        avvio.EnvironmentVariables("MONO_IOMAP") = "all"
        programma = Process.Start(avvio)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not programma.HasExited Then programma.Kill()
        Directory.Delete(cartella, True)
    End Sub

    ' Runs xdotool, stopped after 30 seconds, and gives the first line that it prints.
    Private Function Xdotool(ByVal argomenti As String) As String
        Dim p = Process.Start(New ProcessStartInfo("timeout", "30 xdotool " & argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim uscita = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return uscita.Split(ControlChars.Lf)(0)
    End Function

    ' Waits up to 30 seconds for the visible window (a form, a dialog or a button) with exactly
    ' that name; a search that meets a window being closed fails and is tried again.
    Private Function Finestra(ByVal nome As String) As String
        For volta = 1 To 150
            Dim id = Xdotool("search --onlyvisible --name ""^" & nome & "$""")
            If id <> "" Then Return id
            Threading.Thread.Sleep(200)
        Next
        Throw New TimeoutException("No window " & nome)
    End Function

    Private Sub Clic(ByVal pulsante As String)
        Xdotool("mousemove --window " & Finestra(pulsante) & " 5 5 click 1")
    End Sub

    Private Sub Rispondi(ByVal dialogo As String, ByVal azioni As String)
        Xdotool("windowfocus --sync " & Finestra(dialogo) & " sleep 0.5 " & azioni)
    End Sub

    ' Clicks "Esci" until the program ends; a modal dialog left open keeps it from ending.
    Private Sub Esci()
        For volta = 1 To 30
            Clic("Esci")
            If programma.WaitForExit(1000) Then Return
        Next
        Assert.True(programma.HasExited, "Esci did not end the program")
    End Sub

    <Fact>
    Public Sub Avvio_MostraLaFinestra()
        Finestra("Importa prezzario SIX")
        Finestra("Importa Prezzario")
        Assert.False(programma.HasExited)
    End Sub

    <Fact>
    Public Sub Esci_TerminaIlProgramma()
        Clic("Esci")
        Assert.True(programma.WaitForExit(30000))
    End Sub

    <Fact>
    Public Sub Importa_ScriveUnRecordPerProdotto()
        Clic("Importa Prezzario")
        Rispondi("Apri - Prezzario SIX", "type --args 1 """ & listino & """ key Return")
        Rispondi("Percorso File", "type --args 1 """ & Path.Combine(cartella, "Lista") & """ key Return")
        Finestra("ImportaSIX")

        Dim db As New DataSet
        db.ReadXml(Path.Combine(cartella, "Lista.ADB"))
        Dim righe = db.Tables("UNITARI").Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray))
        Assert.Equal({
            "A|3|A|||||0|1|0|0|0",
            "A.01|3|A.01|Scavi|Scavi|Scavi|kg|0|2|0|0|0",
            "A.01.002|3|A.01.002|Scavo a sezione|Scavo a sezione|Scavo a sezione|metri|12,50|3|2|2.5|30.25",
            "A.01.002.a|3|A.01.002|fino a 2 m|fino a 2 m" & vbCrLf & "in terreno sciolto|fino a 2 m|metri|7,125|4|2|0|0",
            "A.01.002.a.1|3|A.01.002|a mano|a mano, in ogni terreno|a mano||0|5|0|0|0",
            "A.01.002.a.1.x|3|A.01.002|a macchina|a macchina|a macchina||0|6|0|0|0"}, righe)
        Assert.True(File.Exists(Path.Combine(cartella, "Lista.CAP")))

        ' A second import cancelled in the open dialog ends there and does not read the first file again.
        Rispondi("ImportaSIX", "key Return")
        Clic("Importa Prezzario")
        Rispondi("Apri - Prezzario SIX", "key Escape")
        Esci()
    End Sub

    ' A quotation without a value stops the import at its product; the records before it stay.
    <Fact>
    Public Sub Importa_ErroreInUnProdotto_ChiudeIlDatabase()
        Dim errato = Path.Combine(cartella, "errato.xml")
        File.WriteAllText(errato, File.ReadAllText(listino).Replace("<prdQuotazione valore=""7.125"" />", "<prdQuotazione />"))
        Clic("Importa Prezzario")
        Rispondi("Apri - Prezzario SIX", "type --args 1 """ & errato & """ key Return")
        Rispondi("Percorso File", "type --args 1 """ & Path.Combine(cartella, "Lista") & """ key Return")
        Assert.True(programma.WaitForExit(30000))

        Dim db As New DataSet
        db.ReadXml(Path.Combine(cartella, "Lista.ADB"))
        Assert.Equal(3, db.Tables("UNITARI").Rows.Count)
    End Sub

    <Fact>
    Public Sub Importa_SenzaFileScelto_NonChiedeIlPercorso()
        Clic("Importa Prezzario")
        Rispondi("Apri - Prezzario SIX", "key Escape")
        Esci()
        Assert.Empty(Directory.GetFiles(cartella))
    End Sub

    <Fact>
    Public Sub Importa_SalvataggioAnnullato_NonScriveNulla()
        Clic("Importa Prezzario")
        Rispondi("Apri - Prezzario SIX", "type --args 1 """ & listino & """ key Return")
        Rispondi("Percorso File", "key Escape")
        Esci()
        Assert.Empty(Directory.GetFiles(cartella))
    End Sub
End Class
