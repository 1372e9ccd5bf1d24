' Bridges four TCP text feeds to two serial outputs. Le_ini loads hosts, ports, sentence keys and
' serial-port names from a settings file. conectaCanais opens the serial ports and TCP clients and
' starts one reader per feed. Each reader cuts the sentence that begins with its key out of what
' it receives and stores chosen comma fields in the Q_ string fields. Timer1 starts only after the
' readers and on each tick sends the latest Q_ values as a comma line and a tagged line. Readers
' and timer share the Q_ fields directly, so a tick sends whatever each feed last stored, or empty
' strings before its first sentence.
Imports System
Imports System.IO.Ports
Imports Microsoft.VisualBasic
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Thread



Imports System.Threading

''' <summary>
''' Reads four TCP feeds on their own threads into shared string fields, and Timer1 packs the latest
''' values onto two serial ports. The reader threads are foreground threads; closing the form
''' closes their clients, which ends them.
''' </summary>
Public Class Form1
    Dim clientSocket1 As TcpClient
    Dim clientSocket2 As TcpClient
    Dim clientSocket3 As TcpClient
    Dim clientSocket4 As TcpClient
    Dim serverStream1 As NetworkStream
    Dim serverStream2 As NetworkStream
    Dim serverStream3 As NetworkStream
    Dim serverStream4 As NetworkStream

    Private readThread1 As Thread
    Private readThread2 As Thread
    Private readThread3 As Thread
    Private readThread4 As Thread


    ''' <summary>
    ''' Counts reads of feed 4 since its last parse; Receive4 parses Acumulado_4 once this reaches 3
    ''' and then resets both.
    ''' </summary>
    Dim conta_evento_4 As Integer
    Dim Porta_Canal1 As Integer
    Dim Porta_Canal2 As Integer
    Dim Porta_Canal3 As Integer
    Dim Porta_Canal4 As Integer

    Dim Acumulado_4 As String
    Dim IP_canal1 As String
    Dim IP_canal2 As String
    Dim IP_canal3 As String
    Dim IP_canal4 As String
    Dim PortSerialSois As String
    Dim PortSerialTelemetria As String
    Dim ChaveNMEA_1 As String
    Dim ChaveNMEA_2 As String
    Dim ChaveNMEA_3 As String
    Dim ChaveNMEA_4 As String
    ''' <summary>
    ''' Raw text of each feed's latest read; Dados_1 to Dados_3 decode the whole receive array,
    ''' Dados_4 only the bytes actually read.
    ''' </summary>
    Dim Dados_1 As String
    Dim Dados_2 As String
    Dim Dados_3 As String
    Dim Dados_4 As String
    Dim arquivo_ini As String
    Dim Linha_ini As String
    ' as Q = Quetzal
    Dim Q_Lat_ROV As String
    Dim Q_Long_ROV As String
    Dim Q_Head_ROV As String
    Dim Q_Depth_ROV As String
    Dim Q_Alt_ROV As String
    Dim Q_Pitch_ROV As String
    Dim Q_Roll_ROV As String
    Dim Q_Lat_Ship As String
    Dim Q_Long_Ship As String
    Dim Q_Head_Ship As String

    ''' <summary>
    ''' Reads 14 lines in fixed order: four hosts, four ports, four sentence keys, then the two
    ''' serial-port names. With RadioButton2 checked it first skips 14 lines, so the file can hold a
    ''' second block of the same layout. Val turns a non-numeric port line into 0.
    ''' </summary>
    Public Sub Le_ini()
        Dim contador As Integer

        arquivo_ini = "c:\QTZSOIS\QTZSOIS.Ini"
        ' A short settings file makes LineInput throw before FileClose, leaving file 1 open.
        FileClose(1)
        FileOpen(1, arquivo_ini, OpenMode.Input)
        If RadioButton2.Checked = True Then
            For contador = 0 To 13
                Linha_ini = LineInput(1)
            Next
        End If
        Linha_ini = LineInput(1)
        IP_canal1 = Linha_ini
        Linha_ini = LineInput(1)
        IP_canal2 = Linha_ini
        Linha_ini = LineInput(1)
        IP_canal3 = Linha_ini

        Linha_ini = LineInput(1)
        IP_canal4 = Linha_ini


        Linha_ini = LineInput(1)
        Porta_Canal1 = Val(Linha_ini)
        Linha_ini = LineInput(1)
        Porta_Canal2 = Val(Linha_ini)
        Linha_ini = LineInput(1)
        Porta_Canal3 = Val(Linha_ini)
        Linha_ini = LineInput(1)
        Porta_Canal4 = Val(Linha_ini)

        Linha_ini = LineInput(1)
        ChaveNMEA_1 = Linha_ini
        Linha_ini = LineInput(1)
        ChaveNMEA_2 = Linha_ini
        Linha_ini = LineInput(1)
        ChaveNMEA_3 = Linha_ini
        Linha_ini = LineInput(1)
        ChaveNMEA_4 = Linha_ini

        Linha_ini = LineInput(1)
        PortSerialSois = Linha_ini

        Linha_ini = LineInput(1)
        PortSerialTelemetria = Linha_ini


        FileClose(1)

        ' Str puts a leading space before a non-negative number, so host H with port 5000 shows as
        ' "H: 5000".
        Label7.Text = IP_canal1 & ":" & Str(Porta_Canal1)
        Label8.Text = IP_canal2 & ":" & Str(Porta_Canal2)
        Label9.Text = IP_canal3 & ":" & Str(Porta_Canal3)
        Label10.Text = IP_canal4 & ":" & Str(Porta_Canal4)

        Label12.Text = PortSerialSois

    End Sub
    ''' <summary>
    ''' Port names are always assigned, but the ports open only when RadioButton3 is checked;
    ''' otherwise IsOpen stays False and Timer1_Tick skips both writes.
    ''' </summary>
    Public Sub conecta_serial()
        SerialPort1.PortName = PortSerialSois
        Label12.Text = PortSerialSois
        If RadioButton3.Checked = True Then
            SerialPort1.Open()
        End If

        SerialPort2.PortName = PortSerialTelemetria
        Label15.Text = PortSerialTelemetria
        If RadioButton3.Checked = True Then
            SerialPort2.Open()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the UI thread from Button1; each Connect blocks, and a failure throws out before the
    ''' later clients, threads or Timer1 are set up.
    ''' </summary>
    Public Sub conectaCanais()
        conecta_serial()
        clientSocket1 = New System.Net.Sockets.TcpClient()
        clientSocket1.Connect(IP_canal1, Porta_Canal1)

        clientSocket2 = New System.Net.Sockets.TcpClient()
        clientSocket2.Connect(IP_canal2, Porta_Canal2)

        clientSocket3 = New System.Net.Sockets.TcpClient()
        clientSocket3.Connect(IP_canal3, Porta_Canal3)
        clientSocket4 = New System.Net.Sockets.TcpClient()
        clientSocket4.Connect(IP_canal4, Porta_Canal4)


        ' Streams are taken before the threads start because each Receive method reads its stream
        ' on its first loop pass.
        serverStream1 = clientSocket1.GetStream()
        serverStream2 = clientSocket2.GetStream()

        serverStream3 = clientSocket3.GetStream()
        serverStream4 = clientSocket4.GetStream()

        readThread1 = New Thread(AddressOf Receive1)
        readThread1.Start()

        readThread2 = New Thread(AddressOf Receive2)
        readThread2.Start()

        readThread3 = New Thread(AddressOf Receive3)
        readThread3.Start()


        readThread4 = New Thread(AddressOf Receive4)
        readThread4.Start()
        ' Enabled last, so ticks begin only after all four readers have been started.
        Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Starts a new reader, on the existing client and without reconnecting, for each channel whose
    ''' reader has ended; before conectaCanais it does nothing. A reader whose client is no longer
    ''' connected, or whose feed has closed, exits at once.
    ''' </summary>
    Public Sub reconectaTCP()

        If readThread1 IsNot Nothing AndAlso Not readThread1.IsAlive Then
            readThread1 = New Thread(AddressOf Receive1)
            readThread1.Start()
        End If

        If readThread2 IsNot Nothing AndAlso Not readThread2.IsAlive Then
            readThread2 = New Thread(AddressOf Receive2)
            readThread2.Start()
        End If

        If readThread3 IsNot Nothing AndAlso Not readThread3.IsAlive Then
            readThread3 = New Thread(AddressOf Receive3)
            readThread3.Start()
        End If


        If readThread4 IsNot Nothing AndAlso Not readThread4.IsAlive Then
            readThread4 = New Thread(AddressOf Receive4)
            readThread4.Start()
        End If

    End Sub
    ''' <summary>
    ''' Empty Q_ fields make the first ticks send bare separators, nine commas in the serial line,
    ''' until the feeds fill them.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Q_Lat_ROV = ""
        Q_Long_ROV = ""
        Q_Head_ROV = ""
        Q_Depth_ROV = ""
        Q_Alt_ROV = ""
        Q_Pitch_ROV = ""
        Q_Roll_ROV = ""
        Q_Lat_Ship = ""
        Q_Long_Ship = ""
        Q_Head_Ship = ""
        Le_ini()

    End Sub
    ''' <summary>
    ''' Each pass reads one chunk and searches only that chunk for ChaveNMEA_1, so only a sentence
    ''' lying wholly inside one read is parsed. Fields 2 and 4 become ship latitude and longitude,
    ''' given a leading "-" when field 3 is "S" or field 5 is "W".
    ''' </summary>
    Private Sub Receive1()
        Dim pos_NMEA As Integer
        Dim pos_fim As Integer

        Dim buffer As Byte()
        While clientSocket1.Connected
            ' GetString takes the whole array, so bytes that Read did not fill stay zero and are
            ' decoded into Dados_1 as well.
            buffer = New Byte(clientSocket1.ReceiveBufferSize) {}
            Try
                If serverStream1.Read(buffer, 0, clientSocket1.ReceiveBufferSize) = 0 Then Exit While
            Catch
                Exit While
            End Try
            Dados_1 = System.Text.Encoding.ASCII.GetString(buffer)

            pos_NMEA = InStr(Dados_1, ChaveNMEA_1)
            ' Searching from pos_NMEA + 1 finds the first line end after the key; with no key
            ' pos_NMEA is 0, the search starts at 1, and the check below discards the result.
            pos_fim = InStr(pos_NMEA + 1, Dados_1, Chr(13))
            If pos_fim = 0 Then
                pos_fim = InStr(pos_NMEA + 1, Dados_1, Chr(10))
            End If
            ' Example: key at 5 and CR at 40 give Mid(Dados_1, 5, 35), characters 5 to 39 without
            ' the CR.
            If pos_NMEA <> 0 Then
                If pos_fim > pos_NMEA Then
                    ' Mid takes a length: the sentence runs from the key up to its line end.
                    Dim data As String = Mid(Dados_1, pos_NMEA, pos_fim - pos_NMEA)
                    Dim campos As String() = data.Split(New Char() {","c})

                    ' Invoke runs the update on the UI thread and blocks this reader until it
                    ' finishes.
                    TextBox1.Invoke(Sub() TextBox1.Text = data)
                    ' More than five fields are needed so that indexes 2 to 5 exist.
                    If campos.Length > 5 Then
                        If campos(3) = "S" Then
                            Q_Lat_Ship = "-" & Trim(campos(2))
                        Else
                            Q_Lat_Ship = campos(2)
                        End If

                        If campos(5) = "W" Then
                            Q_Long_Ship = "-" & Trim(campos(4))
                        Else
                            Q_Long_Ship = campos(4)

                        End If
                    End If

                End If
            End If


        End While

    End Sub
    ''' <summary>
    ''' Stores field 1 of the ChaveNMEA_2 sentence as ship heading. Unlike the other readers, it
    ''' uses a cut-off near the end of the text when no line end follows the key.
    ''' </summary>
    Private Sub Receive2()
        Dim pos_NMEA As Integer
        Dim pos_fim As Integer
        Dim buffer As Byte()
        While clientSocket2.Connected
            buffer = New Byte(clientSocket2.ReceiveBufferSize) {}
            Try
                If serverStream2.Read(buffer, 0, clientSocket2.ReceiveBufferSize) = 0 Then Exit While
            Catch
                Exit While
            End Try
            Dados_2 = System.Text.Encoding.ASCII.GetString(buffer)

            pos_NMEA = InStr(Dados_2, ChaveNMEA_2)
            pos_fim = InStr(pos_NMEA + 1, Dados_2, Chr(13))
            If pos_fim = 0 Then
                pos_fim = InStr(pos_NMEA + 1, Dados_2, Chr(10))
            End If
            If pos_fim = 0 Then
                ' Len counts the whole decoded array, trailing zero bytes included: with a
                ' ReceiveBufferSize of 100 the array has 101 bytes, so the cut-off is 96.
                pos_fim = Len(Dados_2) - 5
            End If
            If pos_NMEA <> 0 Then
                If pos_fim > pos_NMEA Then


                    Dim mensagem As String = Mid(Dados_2, pos_NMEA, pos_fim - pos_NMEA)
                    Dim campos As String() = mensagem.Split(New Char() {","c})
                    If campos.Length > 1 Then
                        Q_Head_Ship = campos(1)
                    End If

                    TextBox2.Invoke(Sub() TextBox2.Text = mensagem)

                End If
            End If


        End While

    End Sub
    ''' <summary>
    ''' Fields 1 to 5 of the ChaveNMEA_3 sentence become ROV heading, depth, altitude, roll and
    ''' pitch, each trimmed; field 4 is roll and field 5 pitch.
    ''' </summary>
    Private Sub Receive3()
        Dim pos_NMEA As Integer
        Dim pos_fim As Integer
        Dim buffer As Byte()
        While clientSocket3.Connected
            buffer = New Byte(clientSocket3.ReceiveBufferSize) {}
            Try
                If serverStream3.Read(buffer, 0, clientSocket3.ReceiveBufferSize) = 0 Then Exit While
            Catch
                Exit While
            End Try
            Dados_3 = System.Text.Encoding.ASCII.GetString(buffer)

            pos_NMEA = InStr(Dados_3, ChaveNMEA_3)
            pos_fim = InStr(pos_NMEA + 1, Dados_3, Chr(13))
            If pos_fim = 0 Then
                pos_fim = InStr(pos_NMEA + 1, Dados_3, Chr(10))
            End If
            If pos_NMEA <> 0 Then
                If pos_fim > pos_NMEA Then
                    Dim data As String = Mid(Dados_3, pos_NMEA, pos_fim - pos_NMEA)
                    Dim campos As String() = data.Split(New Char() {","c})
                    TextBox3.Invoke(Sub() TextBox3.Text = data)
                    If campos.Length > 5 Then
                        Q_Head_ROV = Trim(campos(1))
                        Q_Depth_ROV = Trim(campos(2))
                        Q_Alt_ROV = Trim(campos(3))
                        Q_Pitch_ROV = Trim(campos(5))
                        Q_Roll_ROV = Trim(campos(4))
                    End If


                End If
            End If

        End While

    End Sub
    ''' <summary>
    ''' Gathers three reads into Acumulado_4 before looking for ChaveNMEA_4, so a sentence split
    ''' across reads can still be found. After each attempt, whether or not it succeeds, the text
    ''' and count are cleared and the next three reads start afresh. Fields are read as in Receive1
    ''' but stored as ROV latitude and longitude.
    ''' </summary>
    Private Sub Receive4()
        Dim pos_inicio, pos_fim, lidos As Integer
        Dim buffer As Byte()
        While clientSocket4.Connected
            buffer = New Byte(clientSocket4.ReceiveBufferSize) {}
            Try
                lidos = serverStream4.Read(buffer, 0, clientSocket4.ReceiveBufferSize)
            Catch
                Exit While
            End Try
            If lidos = 0 Then Exit While
            ' Decoding only lidos bytes keeps zero padding out of the gathered text.
            Dados_4 = System.Text.Encoding.ASCII.GetString(buffer, 0, lidos)
            ' Label2 shows the raw text gathered so far and is cleared after each parse attempt.
            Label2.Invoke(Sub() Label2.Text = Label2.Text + Dados_4)
            Acumulado_4 = Acumulado_4 + Dados_4
            conta_evento_4 = conta_evento_4 + 1
            If conta_evento_4 >= 3 Then
                ' Only the first key in the three reads is used; any later sentence is dropped by
                ' the reset.
                pos_inicio = InStr(Acumulado_4, ChaveNMEA_4)
                ' The sentence ends at the first line end after the key.
                pos_fim = InStr(pos_inicio + 1, Acumulado_4, Chr(13))
                If pos_fim = 0 Then
                    pos_fim = InStr(pos_inicio + 1, Acumulado_4, Chr(10))
                End If
                If pos_inicio <> 0 Then
                    If pos_fim > pos_inicio Then

                        Dim data4 As String = Mid(Acumulado_4, pos_inicio, pos_fim - pos_inicio)
                        TextBox4.Invoke(Sub() TextBox4.Text = data4)
                        Dim campos4 As String() = data4.Split(New Char() {","c})
                        If campos4.Length > 5 Then
                            If campos4(3) = "S" Then
                                Q_Lat_ROV = "-" & Trim(campos4(2))
                            Else
                                Q_Lat_ROV = campos4(2)
                            End If
                            If campos4(5) = "W" Then
                                Q_Long_ROV = "-" & Trim(campos4(4))
                            Else
                                Q_Long_ROV = campos4(4)

                            End If
                        End If

                    End If
                End If
                conta_evento_4 = 0
                Acumulado_4 = ""

                Label2.Invoke(Sub() Label2.Text = "")
            End If


        End While

    End Sub
    ''' <summary>
    ''' Clients stay Nothing until conectaCanais runs, hence the checks.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If clientSocket1 IsNot Nothing Then
            clientSocket1.Close()
        End If
        If clientSocket2 IsNot Nothing Then
            clientSocket2.Close()
        End If
        If clientSocket3 IsNot Nothing Then
            clientSocket3.Close()
        End If
        If clientSocket4 IsNot Nothing Then
            clientSocket4.Close()
        End If
    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox2_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox2.KeyDown

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox2_TextChanged(sender As Object, e As EventArgs) Handles TextBox2.TextChanged

    End Sub

    ''' <summary>
    ''' Each tick builds two lines from the shared Q_ fields: the ten values joined by commas and
    ''' ended with CRLF for SerialPort1, and a tagged line with no line ending for SerialPort2.
    ''' Label1 and Label14 show each line even when its port is closed.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        'Monta e manda string
        Dim data As String
        Dim header As String
        Dim dia_data As String
        Dim mes_data As String
        Dim ano_data As String
        Dim hora_data As String
        Dim ponto As String = "."

        data = Q_Lat_ROV + "," + Q_Long_ROV + "," + Q_Head_ROV + "," + Q_Depth_ROV + "," + Q_Alt_ROV + "," + Q_Pitch_ROV + "," + Q_Roll_ROV + "," + Q_Lat_Ship + "," + Q_Long_Ship + "," + Q_Head_Ship + vbCrLf
        Label1.Text = data
        If SerialPort1.IsOpen = True Then
            SerialPort1.Write(data)
        End If
        ' Date and time come from fixed positions of Now's string form: characters 1–2, 4–5 and
        ' 7–10, then nine from 11. These are day, month, year and time only when the current
        ' culture writes the day first, with two-digit day and month.
        dia_data = Mid(Now, 1, 2)
        mes_data = Mid(Now, 4, 2)
        ano_data = Mid(Now, 7, 4)
        hora_data = Mid(Now, 11, 9)
        ' Velocity is always sent as "--"; Lat, Lon, Depth and Hdg come from the ROV fields.
        header = "[Date]=" + dia_data + ponto + mes_data + ponto + ano_data + "," + "[Time]=" + hora_data + "," + "[Lat]=" + Q_Lat_ROV + "," + "[Lon]=" + Q_Long_ROV + "," + "[Depth]=" + Q_Depth_ROV + "," + "[Velocity]=--" + "," + "[Hdg]=" + Q_Head_ROV

        Label14.Text = header
        If SerialPort2.IsOpen = True Then
            SerialPort2.Write(header)
        End If

    End Sub


    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    ''' <summary>
    ''' RadioButton3 is read only during this sequence, so changing it afterwards neither opens nor
    ''' closes the serial ports.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        conectaCanais()
    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton1.CheckedChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    ''' <summary>
    ''' CheckedChanged fires on both check and uncheck, so the matching settings block is reread
    ''' either way; clients and ports already open keep their old settings.
    ''' </summary>
    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        Le_ini()
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Shows the first IPv4 address in this machine's host entry; FirstOrDefault gives Nothing
        ' when there is none.
        Dim ipAddress As IPAddress = Dns.GetHostEntry(Dns.GetHostName()).AddressList.FirstOrDefault(Function(ip) ip.AddressFamily = AddressFamily.InterNetwork)
        If ipAddress IsNot Nothing Then
            MessageBox.Show("Endereço IP da máquina: " & ipAddress.ToString())
        Else
            MessageBox.Show("Endereço IP não encontrado.")
        End If

    End Sub

    Private Sub RadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton3.CheckedChanged

    End Sub

    Private Sub RadioButton3_Click(sender As Object, e As EventArgs) Handles RadioButton3.Click

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        reconectaTCP()
    End Sub

    ''' <summary>
    ''' End stops the process at once, so FormClosing does not run and the foreground reader threads
    ''' end with the process.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        End

    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged

    End Sub
End Class
