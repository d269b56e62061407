''' <summary>
''' Collects an input folder and an output file path, then runs clsPSR.Make under a wait cursor.
''' Load fills the strMSG texts that Make and WriteData show.
''' </summary>
Public Class frmMAIN
    Dim objPKR As clsPSR

    ''' <summary>
    ''' BitConverter reads bytes 0 to 3 in the platform's byte order.
    ''' </summary>
    Private Sub ByteToInt(bytVAL() As Byte, ByRef intVAL As UInt32)
        intVAL = BitConverter.ToInt32(bytVAL, 0)
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        objPKR = New clsPSR
    End Sub

    ''' <summary>
    ''' The dialog opens at the current folder, or at strPATH when the box is empty. The output path
    ''' defaults to newdata.mc in the chosen folder only if it is still blank.
    ''' </summary>
    Private Sub btnDIRi_Click(sender As Object, e As EventArgs) Handles btnDIRi.Click
        Dim strDIR As String = ""
        If Not txtDIRi.Text = "" Then
            strDIR = txtDIRi.Text
        Else
            strDIR = strPATH
        End If
        If DIR_DLG(strDIR) Then
            txtDIRi.Text = strDIR
            If txtFLEi.Text = "" Then
                txtFLEi.Text = strDIR & "\newdata.mc"
            End If
        End If
    End Sub

    Private Sub btnFLEi_Click(sender As Object, e As EventArgs) Handles btnFLEi.Click
        Dim strDIR As String = ""
        If Not txtFLEi.Text = "" Then
            strDIR = txtFLEi.Text
        Else
            strDIR = strPATH
        End If
        If FILE_DLG(False, strDIR) Then
            txtFLEi.Text = strDIR
        End If
    End Sub

    Private Sub btnNGi_Click(sender As Object, e As EventArgs) Handles btnNGi.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Make shows its own error messages, so only success is reported here.
    ''' </summary>
    Private Sub btnOKi_Click(sender As Object, e As EventArgs) Handles btnOKi.Click
        Me.Cursor = Cursors.WaitCursor
        Dim blnRSLT As Boolean = objPKR.Make
        Me.Cursor = Cursors.Default
        If blnRSLT Then
            MessageBox.Show(strMSG(3))
        End If
    End Sub

    ''' <summary>
    ''' strMSG(0) follows the missing psr.dat path, and (1) and (2) report a missing output or input
    ''' folder.
    ''' </summary>
    Private Sub frmMAIN_Load(sender As Object, e As EventArgs) Handles Me.Load
        strCCD = "Shift_JIS"
        strMSG(0) = "が見つかりません"
        strMSG(1) = "書き込みエラー"
        strMSG(2) = "読み込みエラー"
        strMSG(3) = "作成完了"
    End Sub
End Class
