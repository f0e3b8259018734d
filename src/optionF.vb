''' <summary>
''' Lets the user choose one of five header text boxes, or none, and set three delete-info options,
''' all stored in an ini file through iniReadWriteClass. Loading the form fills the delete-info
''' controls from the ini file. Each radio handler leaves at most one header box enabled, and that
''' enabled state is what inifile_set reads back to decide which header to save. OK saves the
''' settings, closes the form and refreshes the main screen. Cancel closes the form without writing
''' anything.
''' </summary>
Public Class OptionF

    ''' <summary>
    ''' The window is fixed in size before the ini values are read into the controls.
    ''' </summary>
    Private Sub OptionF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        inifile_read()
    End Sub
    ''設定時の挙動
    Private Sub Head1Radio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Head1Radio.CheckedChanged
        ' This leaves only Head1 enabled. inifile_set later reads this Enabled state, not the
        ' radio's Checked value.
        reflashradio()
        Head1.Enabled = True
        Head2.Enabled = False
        Head3.Enabled = False
        Head4.Enabled = False
        Head5.Enabled = False
    End Sub
    Private Sub Head2Radio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Head2Radio.CheckedChanged
        reflashradio()
        Head1.Enabled = False
        Head2.Enabled = True
        Head3.Enabled = False
        Head4.Enabled = False
        Head5.Enabled = False
    End Sub
    Private Sub Head3Radio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Head3Radio.CheckedChanged
        reflashradio()
        Head1.Enabled = False
        Head2.Enabled = False
        Head3.Enabled = True
        Head4.Enabled = False
        Head5.Enabled = False
    End Sub
    Private Sub Head4Radio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Head4Radio.CheckedChanged
        reflashradio()
        Head1.Enabled = False
        Head2.Enabled = False
        Head3.Enabled = False
        Head4.Enabled = True
        Head5.Enabled = False
    End Sub
    Private Sub Head5Radio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Head5Radio.CheckedChanged
        reflashradio()
        Head1.Enabled = False
        Head2.Enabled = False
        Head3.Enabled = False
        Head4.Enabled = False
        Head5.Enabled = True
    End Sub

    ''' <summary>
    ''' With every box disabled, inifile_set takes its Else branch and stores an empty header with
    ''' number 6.
    ''' </summary>
    Private Sub HeadNoradio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadNoRadio.CheckedChanged
        Head1.Enabled = False
        Head2.Enabled = False
        Head3.Enabled = False
        Head4.Enabled = False
        Head5.Enabled = False
    End Sub
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        Me.Close()
    End Sub
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        ' Settings are written before the form closes, so the main-screen update that follows
        ' reads the new values.
        inifile_set()
        Me.Close()
        'メイン画面の表示をアップデートする
        ExtCodec.updatenew()
    End Sub
    ''' <summary>
    ''' Enables all five header boxes. Each numbered radio handler calls this first and then
    ''' disables the four boxes it did not select.
    ''' </summary>
    Private Sub reflashradio()
        Head1.Enabled = True
        Head2.Enabled = True
        Head3.Enabled = True
        Head4.Enabled = True
        Head5.Enabled = True
    End Sub
    ''iniファイルの書き換え
    Private Function inifile_set() As Boolean
        ' The function returns True on every path; failures are reported only through ErrMsgClass.
        Dim return_flg As Boolean = True
        Dim objInitIOclass As New iniReadWriteClass
        Try
            ' The boxes are checked in order 1 to 5, and the first enabled one is saved with its
            ' number. For example, after Head3Radio is chosen only Head3 is enabled, so Head3.Text
            ' is stored with 3.
            If Head1.Enabled = True Then
                objInitIOclass.iniInfoHeadSet(Head1.Text, 1)
            ElseIf Head2.Enabled = True Then
                objInitIOclass.iniInfoHeadSet(Head2.Text, 2)
            ElseIf Head3.Enabled = True Then
                objInitIOclass.iniInfoHeadSet(Head3.Text, 3)
            ElseIf Head4.Enabled = True Then
                objInitIOclass.iniInfoHeadSet(Head4.Text, 4)
            ElseIf Head5.Enabled = True Then
                objInitIOclass.iniInfoHeadSet(Head5.Text, 5)
            Else
                objInitIOclass.iniInfoHeadSet("", 6)
            End If
            ' The delete-info settings are saved from their checkbox and min/max radio controls
            ' whatever header was chosen.
            objInitIOclass.iniDelInfo1Set(Del_InfoCheck1, DelInfo1RadioMin, DelInfo1RadioMax)
            objInitIOclass.iniDelInfo2Set(Del_InfoCheck2, DelInfo2RadioMin, DelInfo2RadioMax)
            objInitIOclass.iniDelInfo3Set(Del_InfoCheck3)

        Catch ex As Exception
            ' After an exception the remaining writes in the Try block are skipped and error E03
            ' is shown.
            Dim objErrClass As New ErrMsgClass
            objErrClass.errMsg("E03", "OUT", "")
        End Try
        Return (return_flg)
    End Function
    ''iniファイル読み込み
    Private Function inifile_read() As Boolean
        Dim return_flg As Boolean = True
        Dim objInitIOclass As New iniReadWriteClass
        Try
            ' Reading follows the same order as saving: the header first, then the three
            ' delete-info groups, each filling the controls passed in.
            objInitIOclass.iniInfoHeadGet()
            objInitIOclass.iniDelInfo1Get(Del_InfoCheck1, DelInfo1RadioMin, DelInfo1RadioMax)
            objInitIOclass.iniDelInfo2Get(Del_InfoCheck2, DelInfo2RadioMin, DelInfo2RadioMax)
            objInitIOclass.iniDelInfo3Get(Del_InfoCheck3)

        Catch ex As Exception
            ' If a read fails, the controls whose Get calls were skipped keep the values they
            ' already held.
            Dim objErrClass As New ErrMsgClass
            objErrClass.errMsg("E03", "OUT", "")

        End Try
        Return (return_flg)

    End Function
End Class
