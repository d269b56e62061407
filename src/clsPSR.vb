''' <summary>
''' Packs a folder of bitmaps, sound clips and text files into one output file of thirteen 8320-byte
''' units. Make checks both folders, then builds the shared buffer bytWRI part by part in a fixed
''' order. The text and sound readers return fixed-size, zero-filled arrays, so a missing source
''' file still takes its slot. WriteData then slices bytWRI into 8192-byte pieces and puts psr.dat
''' or a BlockInf header in front of each piece.
''' </summary>
Public Class clsPSR
    Public Function Make() As Boolean
        If Not IO.Directory.Exists(frmMAIN.txtDIRi.Text) Then
            MessageBox.Show(strMSG(2))
            Return False
        End If
        If Not IO.Directory.Exists(GetDIR(frmMAIN.txtFLEi.Text)) Then
            MessageBox.Show(strMSG(1))
            Return False
        End If

        ' The first picture replaces bytWRI outright, and every later part goes through DataCopy,
        ' so the order of these calls fixes where each part sits in the output.
        bytWRI = ReadPIC(frmMAIN.txtDIRi.Text, "menu01.bmp", enmPIC.NORMAL)
        For i = 2 To 3
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "menu" & Format(i, "00") & ".bmp", enmPIC.NORMAL))
        Next
        For i = 1 To 4
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "cur" & Format(i, "00") & ".bmp", enmPIC.NORMAL))
        Next
        For i = 1 To 10
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "arrow" & Format(i, "00") & ".bmp", enmPIC.ARW))
        Next
        For i = 1 To 10
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "bg" & Format(i, "00") & ".bmp", enmPIC.NORMAL))
        Next
        For i = 1 To 10
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "msgA" & Format(i, "00") & ".bmp", enmPIC.NORMAL))
        Next
        For i = 1 To 10
            DataCopy(ReadPIC(frmMAIN.txtDIRi.Text, "msgB" & Format(i, "00") & ".bmp", enmPIC.NORMAL))
        Next
        ReadWAV(1, frmMAIN.txtFQ1.Text)
        ReadWAV(2, frmMAIN.txtFQ2.Text)
        ReadWAV(3, frmMAIN.txtFQ3.Text)
        For i = 1 To 4
            DataCopy(ReadNAME(i))
        Next
        For i = 1 To 4
            DataCopy(ReadSCR(i))
        Next
        For i = 1 To 4
            DataCopy(ReadBGM(i))
        Next
        ' The second file is written only after the block file succeeds.
        Dim blnRSLT As Boolean = WriteData()
        If blnRSLT Then
            WriteBinary2("_musi.mcs")
        End If
        Return blnRSLT
    End Function

    ''' <summary>
    ''' Returns 52 bytes: line breaks are removed, the text is cut to 50 characters and converted by
    ''' StrToByte, and ReDim Preserve then pads or cuts the result to 52 bytes, so a missing file
    ''' gives 52 zeros.
    ''' </summary>
    Private Function ReadNAME(intNO As Integer) As Byte()
        Dim strTRF As String = ""
        Dim bytDAT(0) As Byte
        If TxtRead(frmMAIN.txtDIRi.Text & "\name" & Format(intNO, "00") & ".txt", strTRF) Then
            strTRF = Replace(strTRF, vbCrLf, "")
            strTRF = Mid(strTRF, 1, 50)
            StrToByte(strTRF, bytDAT)
        End If
        ReDim Preserve bytDAT(51)
        Return bytDAT
    End Function

    ''' <summary>
    ''' Returns 6000 bytes with one digit per byte, taken from the first two characters of each
    ''' comma-separated field, where a missing or non-digit character reads as 0. For example
    ''' "12,3,45" gives 1,2,3,0,4,5.
    ''' </summary>
    Private Function ReadSCR(intNO As Integer) As Byte()
        Dim intCNT As Integer
        Dim strTRF As String = ""
        Dim bytRSLT(5999) As Byte
        If TxtRead(frmMAIN.txtDIRi.Text & "\score" & Format(intNO, "00") & ".txt", strTRF) Then
            strTRF = Replace(strTRF, vbCrLf, "")
            Dim strDTA() As String
            strDTA = Split(strTRF, ",")
            For Each strVAL As String In strDTA
                For j = 1 To 2
                    bytRSLT(intCNT) = Val(Mid(strVAL, j, 1))
                    intCNT = intCNT + 1
                    If intCNT >= bytRSLT.Length Then
                        Exit For
                    End If
                Next j
                If intCNT >= bytRSLT.Length Then
                    Exit For
                End If
            Next strVAL
        End If
        Return bytRSLT
    End Function

    ''' <summary>
    ''' Returns 3000 four-byte values. Split is capped at 3000 pieces, and the array is resized to
    ''' exactly 3000, with empty entries reading as 0. When the file is read, the last two entries
    ''' become 0 and 9, so "5,7" gives 5, 7, zeros, 0, 9.
    ''' </summary>
    Private Function ReadBGM(intNO As Integer) As Byte()
        Dim intCNT As Integer
        Dim strTRF As String = ""
        Dim bytDAT(3) As Byte
        Dim bytRSLT(11999) As Byte
        If TxtRead(frmMAIN.txtDIRi.Text & "\bgm" & Format(intNO, "00") & ".txt", strTRF) Then
            strTRF = Replace(strTRF, vbCrLf, "")
            Dim strDTA() As String
            strDTA = Split(strTRF, ",", bytRSLT.Length / 4)
            ReDim Preserve strDTA(bytRSLT.Length / 4 - 1)
            strDTA(bytRSLT.Length / 4 - 2) = 0
            strDTA(bytRSLT.Length / 4 - 1) = 9
            For Each strVAL As String In strDTA
                IntToByte(Val(strVAL), bytDAT)
                ByteCopy(bytDAT, bytRSLT, intCNT)
                intCNT = intCNT + 4
            Next strVAL
        End If
        Return bytRSLT
    End Function

    ''' <summary>
    ''' Passes 4808 bytes to DataCopy: the number in strFQ, the file length minus 58, and 4800 bytes
    ''' from offset 58 on, cut or zero-padded to fit. An unreadable file gives all zeros.
    ''' </summary>
    Private Sub ReadWAV(intNO As Integer, strFQ As String)
        Dim bytRAT(3) As Byte
        Dim bytSIZ(3) As Byte
        Dim bytDAT(4799) As Byte
        Dim bytWAV() As Byte
        ReDim bytWAV(0)
        If BinRead(frmMAIN.txtDIRi.Text & "\se" & Format(intNO, "00") & ".wav", bytWAV) Then
            IntToByte(Val(strFQ), bytRAT)
            IntToByte(bytWAV.Length - 58, bytSIZ)
            For i = 58 To bytWAV.Length - 1
                bytDAT(i - 58) = bytWAV(i)
                If i - 58 = bytDAT.Length - 1 Then
                    Exit For
                End If
            Next i
        End If
        DataCopy(bytRAT)
        DataCopy(bytSIZ)
        DataCopy(bytDAT)
    End Sub

    ''' <summary>
    ''' Byte 8 is intCNT + 2, so block 2 gets 4 there and &amp;H56 in byte 127. Block 13 overrides
    ''' bytes 0, 8, 9 and 127. Any intCNT outside 2 to 13 leaves byte 127 zero.
    ''' </summary>
    Private Function BlockInf(intCNT As Integer) As Byte()
        Dim bytDAT(127) As Byte
        bytDAT(0) = &H52
        bytDAT(8) = intCNT + 2
        Select Case intCNT
            Case 2
                bytDAT(127) = &H56
            Case 3
                bytDAT(127) = &H57
            Case 4
                bytDAT(127) = &H54
            Case 5
                bytDAT(127) = &H55
            Case 6
                bytDAT(127) = &H5A
            Case 7
                bytDAT(127) = &H5B
            Case 8
                bytDAT(127) = &H58
            Case 9
                bytDAT(127) = &H59
            Case 10
                bytDAT(127) = &H5E
            Case 11
                bytDAT(127) = &H5F
            Case 12
                bytDAT(127) = &H5C
            Case 13
                bytDAT(0) = &H53
                bytDAT(8) = &HFF
                bytDAT(9) = &HFF
                bytDAT(127) = &H53
        End Select
        Return bytDAT
    End Function

    ''' <summary>
    ''' The first unit is psr.dat, with 128 bytes of icon.bmp placed at offset 384, followed by 8192
    ''' - intSIZ bytes of bytWRI, where intSIZ is the length of psr.dat minus 128. Each later unit
    ''' is a 128-byte header plus 8192 bytes.
    ''' </summary>
    Private Function WriteData() As Boolean
        Dim strNME As String
        strNME = strPATH & "\psr.dat"
        Dim bytPSR() As Byte
        Dim intSIZ As Integer
        If Dir(strNME, FileAttribute.Normal) = "" Then
            MessageBox.Show(strNME & " " & strMSG(0))
            Return False
        End If
        If Not Dir(frmMAIN.txtFLEi.Text, FileAttribute.Normal) = "" Then
            Kill(frmMAIN.txtFLEi.Text)
        End If

        ReDim Preserve bytWRI(105991)

        For i = 1 To 13
            If i = 1 Then
                ReDim bytPSR(0)
                BinRead(strNME, bytPSR)
                Array.Copy(ReadPIC(frmMAIN.txtDIRi.Text, "icon.bmp", enmPIC.NORMAL), 0, bytPSR, 384, 128)
                If Not DataWrite(bytPSR) Then
                    Return False
                End If
                intSIZ = bytPSR.Length - 128
                ReDim bytPSR(8191 - intSIZ)
                Array.Copy(bytWRI, 0, bytPSR, 0, 8192 - intSIZ)
            Else
                If Not DataWrite(BlockInf(i)) Then
                    Return False
                End If
                ReDim bytPSR(8191)
                ' With a 640-byte psr.dat, intSIZ is 512, so block 2 starts at 7680. The last
                ' slice ends at 106496 - intSIZ, which stays within the 105992 bytes only if
                ' psr.dat has at least 632 bytes.
                Array.Copy(bytWRI, (i - 1) * 8192 - intSIZ, bytPSR, 0, 8192)
            End If
            If Not DataWrite(bytPSR) Then
                Return False
            End If
        Next
        Return True
    End Function
End Class
