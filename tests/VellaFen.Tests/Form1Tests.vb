''' <summary>One test a job of Form1, through the form as the program makes it, then the readers' checks.</summary>
Public Class Form1Tests
    ''' <summary>
    ''' Each constant is one line that a feed sends, ending in CR LF; the settings key the first and
    ''' fourth feeds by "$GPGGA", the second by "$HEHDT" and the third by "$PROV".
    ''' </summary>
    Const GPS As String = "$GPGGA,123519,2250.123,S,04310.456,W,1,08,0.9,10.0,M,-5.0,M,,*6C" & vbCrLf
    Const GYRO As String = "$HEHDT,274.5,T*2B" & vbCrLf
    Const ROV As String = "$PROV,123.4,150.2,10.5,1.2,-0.8" & vbCrLf
    Const INERCIAL As String = "$GPGGA,123520,2330.610,S,04512.300,W,1,08,0.9,-150.2,M,,,,*37" & vbCrLf
    ''' <summary>
    ''' The line expected in Label1, built from the inertial position (S and W made negative), then
    ''' the $PROV fields with the last two swapped (1.2,-0.8 becomes -0.8,1.2), then the GPS
    ''' position and the gyro heading.
    ''' </summary>
    Const SOIS As String = "-2330.610,-04512.300,123.4,150.2,10.5,-0.8,1.2,-2250.123,-04310.456,274.5" & vbCrLf
    ''' <summary>
    ''' The telemetry tail: inertial position, the second and first $PROV fields as depth and
    ''' heading, and "--" for velocity.
    ''' </summary>
    Const TELEMETRIA As String = ",[Lat]=-2330.610,[Lon]=-04512.300,[Depth]=150.2,[Velocity]=--,[Hdg]=123.4"

    ''' <summary>
    ''' Each text gets its own listener on a free loopback port, which starts sending as soon as the
    ''' form connects.
    ''' </summary>
    Private Shared Function Feeds(ParamArray textos As String()) As Feed()
        Return textos.Select(Function(t) New Feed(t)).ToArray()
    End Function

    <Fact>
    Public Sub Abre_mostrando_as_configuracoes()
        ' The feed order matches the settings block, so Label7 to Label10 must show the ports in
        ' that order and Label12 the first serial port.
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        Using b As New Bancada(rov1)
            Assert.Equal({"127.0.0.1: " & rov1(0).Porta, "127.0.0.1: " & rov1(1).Porta, "127.0.0.1: " & rov1(2).Porta, "127.0.0.1: " & rov1(3).Porta, "COM6"},
                         {b.Texto("Label7"), b.Texto("Label8"), b.Texto("Label9"), b.Texto("Label10"), b.Texto("Label12")})
        End Using
    End Sub

    <Fact>
    Public Sub ROV2_le_o_seu_bloco_e_ROV1_volta_ao_primeiro()
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        ' ROV 2 shares the GPS and gyro feeds with ROV 1, so only its third and fourth ports
        ' differ between the two blocks.
        Dim rov2 = {rov1(0), rov1(1), New Feed("$PROV,200.0,300.0,20.0,2.0,-2.0" & vbCrLf), New Feed("$GPGGA,123520,1111.000,N,02222.000,W,1" & vbCrLf)}
        Using b As New Bancada(rov1, rov2)
            ' Checking the radio button alone rewrites the labels, before any connection is made.
            CType(b.Form.Controls.Find("RadioButton2", True)(0), RadioButton).Checked = True
            Assert.Equal({"127.0.0.1: " & rov2(2).Porta, "127.0.0.1: " & rov2(3).Porta}, {b.Texto("Label9"), b.Texto("Label10")})
            b.Conecta(False)
            ' The short inertial sentence still yields a position: N keeps 1111.000 positive, W
            ' gives -02222.000, and the GPS and heading come from the shared feeds.
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = "1111.000,-02222.000,200.0,300.0,20.0,-2.0,2.0,-2250.123,-04310.456,274.5" & vbCrLf), b.Texto("Label1"))
            CType(b.Form.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
            Assert.Equal({"127.0.0.1: " & rov1(2).Porta, "127.0.0.1: " & rov1(3).Porta}, {b.Texto("Label9"), b.Texto("Label10")})
        End Using
    End Sub

    <Fact>
    Public Sub Conecta_le_os_quatro_canais()
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        Using b As New Bancada(rov1)
            b.Conecta(False)
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = SOIS), b.Texto("Label1"))
            Assert.Equal({GPS, GYRO, ROV, INERCIAL}.Select(Function(t) t.TrimEnd(vbCr, vbLf)),
                         {b.Texto("TextBox1"), b.Texto("TextBox2"), b.Texto("TextBox3"), b.Texto("TextBox4")})
            ' Each keyed sentence is found after another sentence (one with a "W"), and ends at its
            ' own line end. North and east leave the positions as sent.
            Dim outra = "$GPGLL,4916.45,N,12311.12,W,225444,A*1D" & vbCrLf
            Dim novas = {"$GPGGA,123519,4807.038,N,01131.000,E,1,08,0.9,545.4,M,46.9,M,,*47", "$HEHDT,100.0,T*2B", "$PROV,200.0,300.0,20.0,2.0,-2.0", "$GPGGA,123520,1111.000,N,02222.000,E,1,08,0.9,-150.2,M,,,,*37"}
            For i = 0 To 3
                rov1(i).Texto = outra & novas(i) & vbCrLf
            Next
            ' With N and E the expected line carries no minus signs: 1111.000,02222.000 and
            ' 4807.038,01131.000.
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = "1111.000,02222.000,200.0,300.0,20.0,-2.0,2.0,4807.038,01131.000,100.0" & vbCrLf), b.Texto("Label1"))
            Assert.True(Bancada.Espera(Function() novas.SequenceEqual({b.Texto("TextBox1"), b.Texto("TextBox2"), b.Texto("TextBox3"), b.Texto("TextBox4")})), b.Texto("TextBox1"))
        End Using
    End Sub

    <Fact>
    Public Sub Linha_SOIS_vai_a_serial_1()
        Using b As New Bancada(Feeds(GPS, GYRO, ROV, INERCIAL))
            b.Conecta(True)
            ' Prefixing vbLf means a whole SOIS line has to follow an earlier line end, so a lone
            ' first write at the file's start does not match.
            Assert.True(Bancada.Espera(Function() File.ReadAllText("COM6.peer").Contains(vbLf & SOIS)), File.ReadAllText("COM6.peer"))
            Assert.Equal(SOIS, b.Texto("Label1"))
        End Using
    End Sub

    <Fact>
    Public Sub Linha_telemetria_vai_a_serial_2()
        Using b As New Bancada(Feeds(GPS, GYRO, ROV, INERCIAL))
            b.Conecta(True)
            ' The tail being followed straight by "[Date]=" shows that one record ended and the
            ' next began with no separator between them.
            Assert.True(Bancada.Espera(Function() File.ReadAllText("COM16.peer").Contains(TELEMETRIA & "[Date]=")), File.ReadAllText("COM16.peer"))
            Dim agora = DateTime.Now
            ' The label holds a single record: date as dd.MM.yyyy, a space before the time, then
            ' the tail and nothing after it.
            Assert.Matches("^\[Date\]=" & agora.ToString("dd\.MM\.yyyy") & ",\[Time\]= \d\d:\d\d:\d\d" & Text.RegularExpressions.Regex.Escape(TELEMETRIA) & "$", b.Texto("Label14"))
        End Using
    End Sub

    <Fact>
    Public Sub Sem_seriais_ligadas_nada_vai_as_portas()
        Using b As New Bancada(Feeds(GPS, GYRO, ROV, INERCIAL))
            b.Conecta(False)
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = SOIS), b.Texto("Label1"))
            ' The extra half second gives a late write time to reach the peer files before they
            ' are read.
            Bancada.Espera(Function() False, 500)
            Assert.Equal("", File.ReadAllText("COM6.peer") & File.ReadAllText("COM16.peer"))
        End Using
    End Sub

    <Fact>
    Public Sub Sentenca_sem_chave_ou_com_poucos_campos_nao_muda_valores()
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        Using b As New Bancada(rov1)
            b.Conecta(False)
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = SOIS), b.Texto("Label1"))
            ' $GPRMC has no configured key, so TextBox1 keeps the old GPS line; the other three
            ' carry their keys but have too few fields.
            rov1(0).Texto = "$GPRMC,123519,A,4807.038,N,01131.000,E,022.4,084.4,230394,003.1,W*6A" & vbCrLf
            rov1(1).Texto = "$HEHDT" & vbCrLf
            rov1(2).Texto = "$PROV,9.9,8.8,7.7" & vbCrLf
            rov1(3).Texto = "$GPGGA,1,2,W" & vbCrLf
            ' The raw sentences still show in the text boxes even though their values are not
            ' used.
            Assert.True(Bancada.Espera(Function() b.Texto("TextBox2") = "$HEHDT" AndAlso b.Texto("TextBox3") = "$PROV,9.9,8.8,7.7" AndAlso b.Texto("TextBox4") = "$GPGGA,1,2,W"))
            Bancada.Espera(Function() False, 500)
            Assert.Equal(SOIS, b.Texto("Label1"))
            Assert.Equal(GPS.TrimEnd(vbCr, vbLf), b.Texto("TextBox1"))
        End Using
    End Sub

    <Fact>
    Public Sub Sentenca_inercial_partida_em_duas_leituras()
        ' The "|" sends the inertial sentence in two pieces 100 ms apart, breaking the latitude
        ' across two reads.
        Using b As New Bancada(Feeds(GPS, GYRO, ROV, "$GPGGA,123520,2330.6|10,S,04512.300,W,1,08" & vbCrLf))
            b.Conecta(False)
            ' Once the two reads are joined, the latitude comes out whole as 2330.610; the next
            ' check makes sure no null characters from the read buffer reach the labels.
            Assert.True(Bancada.Espera(Function() b.Texto("Label1").StartsWith("-2330.610,-04512.300,", StringComparison.Ordinal)), b.Texto("Label1"))
            Assert.DoesNotContain(vbNullChar, b.Texto("Label1") & b.Texto("Label2"))
        End Using
    End Sub

    <Fact>
    Public Sub Reconecta_TCP_reinicia_so_leitores_encerrados()
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        Using b As New Bancada(rov1)
            Dim reconecta = CType(b.Form.Controls.Find("Button3", True)(0), Button)
            ' Before Conecta there is no reader to restart.
            reconecta.PerformClick()
            b.Conecta(False)
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = SOIS), b.Texto("Label1"))
            ' A feed that closes ends its reader, which no longer spins on empty reads.
            For Each f In rov1
                ' Nothing ends each feed's send loop and closes its socket.
                f.Texto = Nothing
            Next
            Bancada.Espera(Function() False, 1000)
            reconecta.PerformClick()
            ' CPU time is measured over one second after the restart; spinning readers would use
            ' well over 500 ms of it.
            Dim antes = Process.GetCurrentProcess().TotalProcessorTime
            Bancada.Espera(Function() False, 1000)
            Dim gasto = (Process.GetCurrentProcess().TotalProcessorTime - antes).TotalMilliseconds
            Assert.True(gasto < 500, gasto & " ms")
            ' The feeds are closed and accept only once, so no new data comes and Label1 keeps the
            ' last line.
            Assert.Equal(SOIS, b.Texto("Label1"))
        End Using
    End Sub

    <Fact>
    Public Sub Fechar_a_janela_fecha_os_quatro_canais()
        Dim rov1 = Feeds(GPS, GYRO, ROV, INERCIAL)
        Using b As New Bancada(rov1)
            b.Conecta(True)
            Assert.True(Bancada.Espera(Function() b.Texto("Label1") = SOIS), b.Texto("Label1"))
            ' Silencing first means no unread bytes are left, so Fechado can tell a close from
            ' pending data.
            b.Silencia()
            b.Form.Close()
            Assert.True(Bancada.Espera(Function() rov1.All(Function(f) f.Fechado())))
        End Using
    End Sub
End Class
