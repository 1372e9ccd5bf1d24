''' <summary>
''' A TCP feed on 127.0.0.1 for the tests: sends Texto to its client about every 300 ms. A "|" in
''' Texto splits it into pieces sent 100 ms apart, so that each piece comes in its own read. Texto
''' Nothing closes the connection.
''' </summary>
Public Class Feed
    Public Texto As String
    Public ReadOnly Porta As Integer
    Private ReadOnly servidor As New TcpListener(IPAddress.Loopback, 0)
    Private cliente As TcpClient

    Public Sub New(texto As String)
        Me.Texto = texto
        servidor.Start()
        Porta = CType(servidor.LocalEndpoint, IPEndPoint).Port
        Dim envio As New Thread(AddressOf Envia) With {.IsBackground = True}
        envio.Start()
    End Sub

    Private Sub Envia()
        cliente = servidor.AcceptTcpClient()
        Dim stream = cliente.GetStream()
        Do Until Texto Is Nothing
            For Each pedaco In Texto.Split("|"c)
                Dim bytes = Encoding.ASCII.GetBytes(pedaco)
                If bytes.Length > 0 Then stream.Write(bytes, 0, bytes.Length)
                Thread.Sleep(100)
            Next
            Thread.Sleep(200)
        Loop
        cliente.Close()
    End Sub

    ''' <summary>True once the program has closed its end of the connection.</summary>
    Public Function Fechado() As Boolean
        Return cliente.Client.Poll(0, SelectMode.SelectRead) AndAlso cliente.Available = 0
    End Function
End Class

''' <summary>
''' Form1 as the program makes it, in the test's working folder: its settings file names the feeds
''' (ROV 1's block, then ROV 2's) and the serial ports COM6 and COM16, each a socat pty whose output
''' goes to COM6.peer and COM16.peer. Dispose silences the feeds and closes the form.
''' </summary>
Public Class Bancada
    Implements IDisposable

    Public ReadOnly Form As New Form1()
    Private ReadOnly feeds As New List(Of Feed)
    Private ReadOnly seriais As New List(Of Process)

    Public Sub New(rov1 As Feed(), Optional rov2 As Feed() = Nothing)
        Dim linhas As New List(Of String)
        For Each bloco In {rov1, If(rov2, rov1)}
            feeds.AddRange(bloco)
            linhas.AddRange({"127.0.0.1", "127.0.0.1", "127.0.0.1", "127.0.0.1"})
            linhas.AddRange(bloco.Select(Function(f) f.Porta.ToString()))
            linhas.AddRange({"$GPGGA", "$HEHDT", "$PROV", "$GPGGA", "COM6", "COM16"})
        Next
        Directory.CreateDirectory("c:/QTZSOIS")
        File.WriteAllLines("c:/QTZSOIS/QTZSOIS.Ini", linhas)
        For Each porta In {"COM6", "COM16"}
            File.Delete(porta & ".peer")
            seriais.Add(Process.Start("socat", "-u pty,raw,echo=0,link=" & porta & " OPEN:" & porta & ".peer,creat"))
        Next
        Espera(Function() File.Exists("COM6.peer") AndAlso File.Exists("COM16.peer"))
        Form.Show()
    End Sub

    Public Function Texto(controle As String) As String
        Return Form.Controls.Find(controle, True)(0).Text
    End Function

    Public Sub Conecta(seriaisLigadas As Boolean)
        CType(Form.Controls.Find("RadioButton3", True)(0), RadioButton).Checked = seriaisLigadas
        CType(Form.Controls.Find("Button1", True)(0), Button).PerformClick()
    End Sub

    ''' <summary>Pumps the form's messages until the condition holds or the time is up.</summary>
    Public Shared Function Espera(condicao As Func(Of Boolean), Optional milissegundos As Integer = 10000) As Boolean
        Dim fim = DateTime.Now.AddMilliseconds(milissegundos)
        Do Until condicao() OrElse DateTime.Now > fim
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return condicao()
    End Function

    ''' <summary>Stops the feeds sending and lets the readers take in what was sent.</summary>
    Public Sub Silencia()
        feeds.ForEach(Sub(f) f.Texto = "")
        Espera(Function() False, 500)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Silencia()
        Form.Dispose()
        seriais.ForEach(Sub(s) s.Kill())
    End Sub
End Class
