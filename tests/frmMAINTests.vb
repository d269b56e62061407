''' <summary>
''' Drives the default frmMAIN instance, shown under Xvfb, as a user would. Paths joined with "\"
''' need MONO_IOMAP=all, as the program's own do.
''' </summary>
Public Class frmMAINTests
    ''' <summary>
    ''' Every test shares the one default form instance, shown only if it is not already visible, so
    ''' each test sets the boxes it reads instead of relying on earlier state.
    ''' </summary>
    Private Shared Function ShownForm() As psrevo.frmMAIN
        Dim frm As psrevo.frmMAIN = psrevo.My.MyProject.Forms.frmMAIN
        If Not frm.Visible Then
            frm.Show()
        End If
        Return frm
    End Function

    ''' <summary>
    ''' Each test gets a fresh random folder under the temp path, so the empty-folder check in the
    ''' error test sees only what that test left.
    ''' </summary>
    Private Shared Function NewDir() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    End Function

    ''' <summary>
    ''' Runs act while a timer presses the accept button of each modal box or dialog it opens;
    ''' one that stays open is cancelled on the next tick. Returns the texts of the message boxes.
    ''' </summary>
    Private Shared Function Answer(act As Action) As List(Of String)
        ' The timer ticks on the UI thread, so it keeps firing while act is blocked inside a modal
        ' ShowDialog loop.
        Dim lstMSG As New List(Of String)
        Dim lstBOX As New List(Of Form)
        Using tmrBOX As New Timer With {.Interval = 100}
            AddHandler tmrBOX.Tick,
                Sub()
                    ' ToList takes a copy, as pressing or cancelling a box can change
                    ' Application.OpenForms during the loop.
                    For Each frmBOX As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                        ' Only message boxes carry this private field, so dialogs add nothing to
                        ' the returned texts.
                        Dim fldTXT = frmBOX.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If fldTXT IsNot Nothing Then
                            lstMSG.Add(fldTXT.GetValue(frmBOX))
                        End If
                        If lstBOX.Contains(frmBOX) Then
                            frmBOX.DialogResult = DialogResult.Cancel
                        Else
                            lstBOX.Add(frmBOX)
                            ' The click is queued rather than run inside the tick, and a box
                            ' without an AcceptButton is not handled here.
                            frmBOX.BeginInvoke(New Action(AddressOf frmBOX.AcceptButton.PerformClick))
                        End If
                    Next
                End Sub
            tmrBOX.Start()
            act()
        End Using
        Return lstMSG
    End Function

    ''' <summary>
    ''' A white background with black points means only the listed pixels fall under ReadPIC's 0.5
    ''' brightness cut and become set bits.
    ''' </summary>
    Private Shared Sub SavePIC(strFLE As String, intSIZ As Integer, ParamArray pntDRK() As Point)
        Using bmpPIC As New Bitmap(intSIZ, intSIZ)
            Using grpPIC As Graphics = Graphics.FromImage(bmpPIC)
                grpPIC.Clear(Color.White)
            End Using
            For Each pntPIX In pntDRK
                bmpPIC.SetPixel(pntPIX.X, pntPIX.Y, Color.Black)
            Next
            bmpPIC.Save(strFLE, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    ''' <summary>
    ''' intLEN bytes of the .mc at offset intPOS of the packed data: block 1 holds 7688 bytes of it
    ''' after the 632-byte template, each later block 8192 after its 128-byte frame.
    ''' </summary>
    Private Shared Function Packed(bytMC() As Byte, intPOS As Integer, intLEN As Integer) As Byte()
        ' Offset p becomes q = p + 504; block q \ 8192 starts at that times 8320, then skip its
        ' 128-byte frame. Example: p = 896 gives q = 1400, block 0, file offset 1528; p = 0 lands
        ' at 632.
        Return bytMC.Skip(((intPOS + 504) \ 8192) * 8320 + 128 + (intPOS + 504) Mod 8192).Take(intLEN).ToArray()
    End Function

    <Fact>
    Public Sub OK_PacksTheFolderIntoTheMcAndTheMcs()
        Dim strDIR = NewDir()
        SavePIC(strDIR & "/icon.bmp", 32, New Point(3, 0), New Point(8, 1))
        SavePIC(strDIR & "/arrow01.bmp", 16, New Point(9, 1))
        IO.File.WriteAllBytes(strDIR & "/se01.wav", New Byte(57) {}.Concat({7, 8, 9}).ToArray())
        Dim bytNME = Text.Encoding.GetEncoding("Shift_JIS").GetBytes("テスト")
        IO.File.WriteAllBytes(strDIR & "/name01.txt", bytNME)
        IO.File.WriteAllText(strDIR & "/score01.txt", "12,5" & vbCrLf)
        IO.File.WriteAllText(strDIR & "/bgm01.txt", "100,-1")
        Dim frm = ShownForm()
        frm.txtDIRi.Text = strDIR
        frm.txtFLEi.Text = strDIR & "\newdata.mc"
        frm.txtFQ1.Text = "300"

        Assert.Equal({"作成完了"}, Answer(Sub() frm.btnOKi.PerformClick()))
        Dim bytMC = IO.File.ReadAllBytes(strDIR & "/newdata.mc")
        ' 13 blocks of 128 + 8192 bytes.
        Assert.Equal(108160, bytMC.Length)
        Assert.Equal(IO.File.ReadAllBytes(psrevo.modPSR.strPATH & "/psr.dat").Take(128), bytMC.Take(128))
        ' Icon pixel (3,0) is bit 3 of byte 0, giving 8; pixel (8,1) is bit index 40, byte 5 bit
        ' 0, giving 1.
        Assert.Equal(New Byte() {8, 0, 0, 0, 0, 1}, bytMC.Skip(384).Take(6))
        ' Arrow pixel (9,1) on a 16-wide grid is bit index 25, byte 3 bit 1, giving 2.
        Assert.Equal(New Byte() {0, 0, 0, 2}, Packed(bytMC, 896, 4))
        ' 300 from txtFQ1 as a little-endian Int32 is 44,1,0,0; then a count of 3 and the three
        ' bytes past the wav file's first 58.
        Assert.Equal(New Byte() {44, 1, 0, 0, 3, 0, 0, 0, 7, 8, 9, 0}, Packed(bytMC, 5056, 12))
        ' Six Shift_JIS bytes plus a terminating zero.
        Assert.Equal(bytNME.Concat({0}), Packed(bytMC, 19480, 7))
        Assert.Equal(New Byte() {1, 2, 5, 0}, Packed(bytMC, 19688, 4))
        ' 100 and -1 each as little-endian Int32, then a zero.
        Assert.Equal(New Byte() {100, 0, 0, 0, 255, 255, 255, 255, 0}, Packed(bytMC, 43688, 9))
        Assert.Equal(New Byte() {0, 0, 0, 0, 9, 0, 0, 0}, Packed(bytMC, 43688 + 11992, 8))
        ' Block 2 begins at 8320; these are bytes 0, 8 and 127 of its frame.
        Assert.Equal(New Byte() {&H52, 4, &H56}, {bytMC(8320), bytMC(8328), bytMC(8447)})

        Dim bytMCS = IO.File.ReadAllBytes(strDIR & "/newdata_musi.mcs")
        ' 128 + 13 × 8192, one frame then the bare block data, so packed offset p sits at 632 + p
        ' as in the .mc.
        Assert.Equal(106624, bytMCS.Length)
        Assert.Equal(bytMC.Take(128), bytMCS.Take(128))
        Assert.Equal(Packed(bytMC, 43688, 8), bytMCS.Skip(632 + 43688).Take(8))
    End Sub

    ''' <summary>
    ''' Each of three failures must show exactly one message box, return False, and leave no file in
    ''' the folder.
    ''' </summary>
    <Fact>
    Public Sub Make_ErrorsReturnFalseAndWriteNothing()
        Dim strDIR = NewDir()
        Dim frm = ShownForm()
        Dim objPKR As New psrevo.clsPSR
        frm.txtDIRi.Text = strDIR & "/none"
        frm.txtFLEi.Text = strDIR & "\newdata.mc"
        Assert.Equal({"読み込みエラー"}, Answer(Sub() Assert.False(objPKR.Make())))

        frm.txtDIRi.Text = strDIR
        frm.txtFLEi.Text = strDIR & "/none\newdata.mc"
        Assert.Equal({"書き込みエラー"}, Answer(Sub() Assert.False(objPKR.Make())))

        frm.txtFLEi.Text = strDIR & "\newdata.mc"
        Dim strOLD = psrevo.modPSR.strPATH
        psrevo.modPSR.strPATH = strDIR
        ' strPATH is shared module state that the packing test also reads, so it is restored even
        ' if the assertion fails.
        Try
            Assert.Equal({strDIR & "\psr.dat が見つかりません"}, Answer(Sub() Assert.False(objPKR.Make())))
        Finally
            psrevo.modPSR.strPATH = strOLD
        End Try
        Assert.Empty(IO.Directory.GetFileSystemEntries(strDIR))
    End Sub

    <Fact>
    Public Sub Browse_OKFillsTheBoxes()
        Dim strDIR = NewDir()
        Dim frm = ShownForm()
        frm.txtDIRi.Text = strDIR
        frm.txtFLEi.Text = ""
        Answer(Sub() frm.btnDIRi.PerformClick())
        Assert.Equal(strDIR & "\newdata.mc", frm.txtFLEi.Text)

        ' The save dialog starts in the box's folder with its file name, and gives the path back.
        Answer(Sub() frm.btnFLEi.PerformClick())
        ' FILE_DLG splits the box at its last backslash into folder and file name, and the
        ' accepted dialog hands back the path with a forward slash.
        Assert.Equal(strDIR & "/newdata.mc", frm.txtFLEi.Text)
    End Sub

    <Fact>
    Public Sub Close_ClosesTheWindow()
        Dim frm = ShownForm()
        frm.btnNGi.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
