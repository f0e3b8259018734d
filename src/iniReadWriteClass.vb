' Maps the option form's settings to keys in Extdicision.ini in the executable's folder, under the
' sections "オプション" and "ヘルプ". The constructor sets inifilepath and calls setoutpathcopy so that
' the inherited read and write methods target that file. The Set methods store check states as
' "on"/"off", range choices as "min"/"max", and header text by number. The matching Get methods
' read them back into the passed controls or into OptionF. The index-based getters read every
' related key on each call and return the one picked by number. A missing key comes back as
' "default", and iniDelInfoGet and iniDllUrlGet return an empty string for an unknown number.
Imports System.IO

Public Class iniReadWriteClass
    Inherits IniClass
    Private inipath As String                                             'ステータス設定ファイル名
    Public Sub New()
        inipath = String.Format("{0}\Extdicision.ini", Application.StartupPath)
        inifilepath = inipath      ' ini file access parh
        ' Order matters, because setoutpathcopy copies whatever inifilepath holds at that moment.
        Me.setoutpathcopy()
    End Sub
    ''' <summary>
    ''' Checks the public inifilepath, so if a caller changes that field later, this check follows
    ''' the new path while reads and writes keep the old one until setoutpathcopy runs again.
    ''' </summary>
    Public Function IniFileCheck() As Boolean
        If File.Exists(inifilepath) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' A headNo of zero or less writes nothing. A headNo of 1 to 5 stores both the selection and
    ''' the text. A larger number, such as 7, stores only the selection and discards headinfo.
    ''' </summary>
    Public Sub iniInfoHeadSet(ByVal headinfo As String, ByVal headNo As Integer)
        If headNo > 0 Then
            Me.SetIniString("オプション", "選択ヘッダNo", headNo.ToString)

            If headNo <= 5 Then
                Dim sectionEntry As String
                sectionEntry = String.Format("追加ヘッダ{0}", headNo.ToString)
                Me.SetIniString("オプション", sectionEntry, headinfo)
            End If
        End If
    End Sub
    Public Function iniInfoHeadGet() As Boolean
        Dim selectNo As String
        ' A missing key yields "default", which matches none of 1 to 5, so only the fallback radio
        ' set below is checked.
        selectNo = Me.GetIniString("オプション", "選択ヘッダNo", "default")
        ' Set first as the fallback choice; a stored number from 1 to 5 then checks the matching
        ' numbered radio in the loop.
        OptionF.HeadNoRadio.Checked = True

        Dim infothing As String
        infothing = ""
        Dim settingindex As Integer = 1
        Do
            ' Passing Nothing as the default makes a missing entry return empty text, so the
            ' matching text box is cleared.
            infothing = Me.GetIniString("オプション", String.Format("追加ヘッダ{0}", settingindex), Nothing)
            If settingindex = 1 Then
                OptionF.Head1.Text = infothing
                ' An exact string match is needed, so a stored "01" selects nothing, while "1"
                ' selects Head1Radio.
                If selectNo.CompareTo(settingindex.ToString) = 0 Then
                    OptionF.Head1Radio.Checked = True
                End If
            ElseIf settingindex = 2 Then
                OptionF.Head2.Text = infothing
                If selectNo.CompareTo(settingindex.ToString) = 0 Then
                    OptionF.Head2Radio.Checked = True
                End If
            ElseIf settingindex = 3 Then
                OptionF.Head3.Text = infothing
                If selectNo.CompareTo(settingindex.ToString) = 0 Then
                    OptionF.Head3Radio.Checked = True
                End If
            ElseIf settingindex = 4 Then
                OptionF.Head4.Text = infothing
                If selectNo.CompareTo(settingindex.ToString) = 0 Then
                    OptionF.Head4Radio.Checked = True
                End If
            ElseIf settingindex = 5 Then
                OptionF.Head5.Text = infothing
                If selectNo.CompareTo(settingindex.ToString) = 0 Then
                    OptionF.Head5Radio.Checked = True
                End If
            End If
            settingindex = settingindex + 1
            ' The loop covers indexes 1 through 5, filling each text box and radio button once.
            If settingindex > 5 Then
                Exit Do
            End If
        Loop
        Return True
    End Function

    ''' <summary>
    ''' If neither radio is checked, the range key keeps its previously stored value.
    ''' </summary>
    Public Sub iniDelInfo1Set(ByVal del1chk As CheckBox, ByVal rangemin As RadioButton, ByVal rangemax As RadioButton)
        If del1chk.Checked Then
            Me.SetIniString("オプション", "情報1削除", "on")
        Else
            Me.SetIniString("オプション", "情報1削除", "off")
        End If
        If rangemin.Checked Then
            Me.SetIniString("オプション", "情報1削除範囲", "min")
        ElseIf rangemax.Checked Then
            Me.SetIniString("オプション", "情報1削除範囲", "max")
        End If

    End Sub

    Public Function iniDelInfo1Get(ByRef del1chk As CheckBox, ByRef rangemin As RadioButton, ByRef rangemax As RadioButton) As Boolean
        Dim checkstr As String
        checkstr = ""
        ' A missing key returns "Notfound", which is not "on", so the check box ends up unchecked.
        checkstr = Me.GetIniString("オプション", "情報1削除", "Notfound")
        If checkstr.Equals("on") Then
            del1chk.Checked = True
        Else
            del1chk.Checked = False
        End If
        Dim rangestr As String
        rangestr = ""
        rangestr = Me.GetIniString("オプション", "情報1削除範囲", "Notfound")
        ' Both radios are cleared first, so a stored range other than "min" or "max" leaves
        ' neither selected.
        rangemin.Checked = False
        rangemax.Checked = False
        If rangestr.Equals("min") Then
            rangemin.Checked = True
        ElseIf rangestr.Equals("max") Then
            rangemax.Checked = True
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same layout as iniDelInfo1Set, but uses the 情報2 keys.
    ''' </summary>
    Public Sub iniDelInfo2Set(ByVal del2chk As CheckBox, ByVal rangemin As RadioButton, ByVal rangemax As RadioButton)
        If del2chk.Checked Then
            Me.SetIniString("オプション", "情報2削除", "on")
        Else
            Me.SetIniString("オプション", "情報2削除", "off")
        End If
        If rangemin.Checked Then
            Me.SetIniString("オプション", "情報2削除範囲", "min")
        ElseIf rangemax.Checked Then
            Me.SetIniString("オプション", "情報2削除範囲", "max")
        End If

    End Sub
    Public Function iniDelInfo2Get(ByRef del2chk As CheckBox, ByRef rangemin As RadioButton, ByRef rangemax As RadioButton) As Boolean
        Dim checkstr As String
        checkstr = ""
        checkstr = Me.GetIniString("オプション", "情報2削除", "Notfound")
        If checkstr.Equals("on") Then
            del2chk.Checked = True
        Else
            del2chk.Checked = False
        End If
        ' Same rules as the 情報1 range: anything other than "min" or "max" leaves both radios
        ' unchecked.
        checkstr = Me.GetIniString("オプション", "情報2削除範囲", "Notfound")
        rangemin.Checked = False
        rangemax.Checked = False
        If checkstr.Equals("min") Then
            rangemin.Checked = True
        ElseIf checkstr.Equals("max") Then
            rangemax.Checked = True
        End If
        Return True
    End Function
    ''' <summary>
    ''' Only the on/off state is stored for 情報3; it has no range key.
    ''' </summary>
    Public Sub iniDelInfo3Set(ByVal del3chk As CheckBox)
        If del3chk.Checked Then
            Me.SetIniString("オプション", "情報3削除", "on")
        Else
            Me.SetIniString("オプション", "情報3削除", "off")
        End If
    End Sub
    Public Function iniDelInfo3Get(ByRef del3chk As CheckBox) As Boolean
        Dim checkstr As String
        checkstr = ""
        checkstr = Me.GetIniString("オプション", "情報3削除", "Notfound")
        If checkstr.Equals("on") Then
            del3chk.Checked = True
        Else
            del3chk.Checked = False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Index 1 returns the stored selection number, and any other index returns the header text for
    ''' that selection. For example, with 選択ヘッダNo = "3", index 1 gives "3" and index 2 gives the
    ''' value of 追加ヘッダ3. With no selection stored, index 1 gives "default" and any other index gives
    ''' "".
    ''' </summary>
    Public Function iniAddInfoGet(ByVal index As Integer) As String
        Dim selectHeadNo As String
        selectHeadNo = Me.GetIniString("オプション", "選択ヘッダNo", "default")
        Dim addhdstr As String
        addhdstr = ""
        If selectHeadNo.Equals("1") Then
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ1", "default")
        ElseIf selectHeadNo.Equals("2") Then
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ2", "default")
        ElseIf selectHeadNo.Equals("3") Then
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ3", "default")
        ElseIf selectHeadNo.Equals("4") Then
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ4", "default")
        ElseIf selectHeadNo.Equals("5") Then
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ5", "default")
        ElseIf selectHeadNo.Equals("6") Then
            ' A selection of 6 reads 追加ヘッダ6, a key that iniInfoHeadSet never writes, so the
            ' default applies unless the file was edited by hand.
            addhdstr = Me.GetIniString("オプション", "追加ヘッダ6", "default")
        End If

        Dim outstr As String
        outstr = ""
        If index = 1 Then
            outstr = selectHeadNo
        Else
            outstr = addhdstr
        End If
        Return outstr
    End Function
    ''' <summary>
    ''' Reads all five deletion settings, then returns one: index 1 gives the 情報1 on/off value, 2
    ''' its range, 3 the 情報2 on/off value, 4 its range, and 5 the 情報3 on/off value.
    ''' </summary>
    Public Function iniDelInfoGet(ByVal index As Integer) As String
        Dim del1chk As String
        del1chk = Me.GetIniString("オプション", "情報1削除", "default")
        Dim del1rangestr As String
        del1rangestr = Me.GetIniString("オプション", "情報1削除範囲", "default")
        Dim del2chk As String
        del2chk = Me.GetIniString("オプション", "情報2削除", "default")
        Dim del2rangestr As String
        del2rangestr = Me.GetIniString("オプション", "情報2削除範囲", "default")
        Dim del3chk As String
        del3chk = Me.GetIniString("オプション", "情報3削除", "default")
        Dim outstr As String
        outstr = ""
        If index = 1 Then
            outstr = del1chk
        ElseIf index = 2 Then
            outstr = del1rangestr
        ElseIf index = 3 Then
            outstr = del2chk
        ElseIf index = 4 Then
            outstr = del2rangestr
        ElseIf index = 5 Then
            outstr = del3chk
        Else
            outstr = ""
        End If
        Return outstr
    End Function
    ''' <summary>
    ''' Indexes 1 to 6 select one key in the ヘルプ section, and any other index writes nothing. Key
    ''' names here must match the ones iniDllUrlGet reads.
    ''' </summary>
    Public Sub iniDllUrlSet(ByVal index As Integer, ByVal value As String)
        If index = 1 Then
            Me.SetIniString("ヘルプ", "WINEX32_HOME", value)
        End If
        If index = 2 Then
            Me.SetIniString("ヘルプ", "WINEX32_HTML", value)
        End If
        If index = 3 Then
            Me.SetIniString("ヘルプ", "WINEX32_PAtH", value)
        End If
        If index = 4 Then
            Me.SetIniString("ヘルプ", "SINKU_HOME", value)
        End If
        If index = 5 Then
            Me.SetIniString("ヘルプ", "SINKU_HTML", value)
        End If
        If index = 6 Then
            Me.SetIniString("ヘルプ", "SINKU_PATH", value)
        End If
    End Sub
    ''' <summary>
    ''' Uses the same 1 to 6 numbering as iniDllUrlSet, so index 4 returns the value of SINKU_HOME.
    ''' A missing key returns "default".
    ''' </summary>
    Public Function iniDllUrlGet(ByVal index As Integer) As String
        Dim winex32Home As String
        winex32Home = Me.GetIniString("ヘルプ", "WINEX32_HOME", "default")
        Dim winex32Html As String
        winex32Html = Me.GetIniString("ヘルプ", "WINEX32_HTML", "default")
        Dim winex32Path As String
        winex32Path = Me.GetIniString("ヘルプ", "WINEX32_PAtH", "default")
        Dim sinkuHome As String
        sinkuHome = Me.GetIniString("ヘルプ", "SINKU_HOME", "default")
        Dim sinkuHtml As String
        sinkuHtml = Me.GetIniString("ヘルプ", "SINKU_HTML", "default")
        Dim sinkuPath As String
        sinkuPath = Me.GetIniString("ヘルプ", "SINKU_PATH", "default")
        Dim outstr As String
        outstr = ""
        If index = 1 Then
            outstr = winex32Home
        ElseIf index = 2 Then
            outstr = winex32Html
        ElseIf index = 3 Then
            outstr = winex32Path
        ElseIf index = 4 Then
            outstr = sinkuHome
        ElseIf index = 5 Then
            outstr = sinkuHtml
        ElseIf index = 6 Then
            outstr = sinkuPath
        Else
            outstr = ""
        End If
        Return outstr
    End Function
End Class
