Module modPSR
    Public Enum enmPIC
        NORMAL
        ARW
    End Enum

    Public strPATH As String = My.Application.Info.DirectoryPath
    Public strCCD As String
    Public strMSG(3) As String
    Public bytWRI() As Byte

    Public Function DIR_DLG(ByRef strDIR As String) As Boolean
        Using dlgDIR As New FolderBrowserDialog
            dlgDIR.SelectedPath = strDIR
            If Not dlgDIR.ShowDialog() = DialogResult.OK Then
                Return False
            End If
            strDIR = dlgDIR.SelectedPath
        End Using
        Return True
    End Function

    ''' <summary>
    ''' An open dialog when blnOPN, else a save dialog, starting from the folder or file strFLE.
    ''' </summary>
    Public Function FILE_DLG(blnOPN As Boolean, ByRef strFLE As String) As Boolean
        Dim dlgFLE As FileDialog
        If blnOPN Then
            dlgFLE = New OpenFileDialog
        Else
            dlgFLE = New SaveFileDialog
        End If
        Using dlgFLE
            If IO.Directory.Exists(strFLE) Then
                dlgFLE.InitialDirectory = strFLE
            Else
                dlgFLE.InitialDirectory = GetDIR(strFLE)
                dlgFLE.FileName = Mid(strFLE, Len(dlgFLE.InitialDirectory) + 2)
            End If
            If Not dlgFLE.ShowDialog() = DialogResult.OK Then
                Return False
            End If
            strFLE = dlgFLE.FileName
        End Using
        Return True
    End Function

    ''' <summary>
    ''' The folder part of a file path, split at its last \ or /.
    ''' </summary>
    Public Function GetDIR(strFLE As String) As String
        Dim intPOS As Integer = Math.Max(InStrRev(strFLE, "\"), InStrRev(strFLE, "/"))
        Return Left(strFLE, Math.Max(intPOS - 1, 0))
    End Function

    Public Function TxtRead(strFLE As String, ByRef strTXT As String) As Boolean
        If Not IO.File.Exists(strFLE) Then
            Return False
        End If
        strTXT = IO.File.ReadAllText(strFLE, Text.Encoding.GetEncoding(strCCD))
        Return True
    End Function

    Public Function BinRead(strFLE As String, ByRef bytDAT() As Byte) As Boolean
        If Not IO.File.Exists(strFLE) Then
            Return False
        End If
        bytDAT = IO.File.ReadAllBytes(strFLE)
        Return True
    End Function

    Public Sub StrToByte(strVAL As String, ByRef bytDAT() As Byte)
        bytDAT = Text.Encoding.GetEncoding(strCCD).GetBytes(strVAL)
    End Sub

    Public Sub IntToByte(intVAL As Integer, ByRef bytDAT() As Byte)
        bytDAT = BitConverter.GetBytes(intVAL)
    End Sub

    Public Sub ByteCopy(bytSRC() As Byte, bytDST() As Byte, intPOS As Integer)
        Array.Copy(bytSRC, 0, bytDST, intPOS, bytSRC.Length)
    End Sub

    Public Sub DataCopy(bytDAT() As Byte)
        Dim intPOS As Integer = bytWRI.Length
        ReDim Preserve bytWRI(intPOS + bytDAT.Length - 1)
        ByteCopy(bytDAT, bytWRI, intPOS)
    End Sub

    ''' <summary>
    ''' Appends bytDAT to the output file.
    ''' </summary>
    Public Function DataWrite(bytDAT() As Byte) As Boolean
        Try
            Using stmFLE As New IO.FileStream(frmMAIN.txtFLEi.Text, IO.FileMode.Append)
                stmFLE.Write(bytDAT, 0, bytDAT.Length)
            End Using
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
            MessageBox.Show(strMSG(1))
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' One bit a pixel, rows top to bottom, bit 0 the leftmost; a dark pixel sets its bit. NORMAL is
    ''' 32x32 (128 bytes), ARW 16x16 (32 bytes). A missing file gives zeros of the same size.
    ''' </summary>
    Public Function ReadPIC(strDIR As String, strFLE As String, enmTYP As enmPIC) As Byte()
        Dim intSIZ As Integer = If(enmTYP = enmPIC.ARW, 16, 32)
        Dim bytRSLT(intSIZ * intSIZ \ 8 - 1) As Byte
        Dim bytDAT() As Byte = Nothing
        If BinRead(strDIR & "\" & strFLE, bytDAT) Then
            ' Image.FromFile does not take a backslash path under Mono, a stream does.
            Using bmpPIC As New Bitmap(New IO.MemoryStream(bytDAT))
                For y = 0 To Math.Min(intSIZ, bmpPIC.Height) - 1
                    For x = 0 To Math.Min(intSIZ, bmpPIC.Width) - 1
                        If bmpPIC.GetPixel(x, y).GetBrightness() < 0.5 Then
                            bytRSLT((y * intSIZ + x) \ 8) = bytRSLT((y * intSIZ + x) \ 8) Or (1 << (x Mod 8))
                        End If
                    Next
                Next
            End Using
        End If
        Return bytRSLT
    End Function

    ''' <summary>
    ''' Writes the save just written once more as a single-save .mcs beside it: the first 128-byte
    ''' frame, then the 13 blocks' data without the frames of blocks 2 to 13.
    ''' </summary>
    Public Sub WriteBinary2(strNME As String)
        Dim bytDAT() As Byte = Nothing
        Dim bytMCS(128 + 13 * 8192 - 1) As Byte
        BinRead(frmMAIN.txtFLEi.Text, bytDAT)
        Array.Copy(bytDAT, 0, bytMCS, 0, 128)
        For i = 0 To 12
            Array.Copy(bytDAT, i * (128 + 8192) + 128, bytMCS, 128 + i * 8192, 8192)
        Next
        Try
            IO.File.WriteAllBytes(IO.Path.ChangeExtension(frmMAIN.txtFLEi.Text, Nothing) & strNME, bytMCS)
        Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is UnauthorizedAccessException
            MessageBox.Show(strMSG(1))
        End Try
    End Sub
End Module
