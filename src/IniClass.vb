' Wraps the Windows profile functions GetPrivateProfileString and WritePrivateProfileString around
' one file path held in m_strIniFileName. The constructors set that path either from an argument
' or to a fixed default. setoutpathcopy replaces it with the public inifilepath field, so a
' subclass sets inifilepath and then calls setoutpathcopy before any read or write. Reads fill a
' 256-character buffer and return its text, and writes return the API's success flag.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class IniClass

    ''' <summary>
    ''' Reads and writes never use this directly; it takes effect only when setoutpathcopy copies it
    ''' into m_strIniFileName.
    ''' </summary>
    Public inifilepath As String                ' ini file path

    ' ini file read
    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, ByVal lpDefault As String, _
        ByVal lpReturnedString As StringBuilder, ByVal nSize As UInteger, _
        ByVal lpFileName As String) As UInteger
    End Function

    ' ini file write
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" _
        Alias "WritePrivateProfileString" _
        (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpString As String, _
        ByVal lpFilename As String) As Boolean

    ' ファイル名を指定するコンストラクタ。
    ' 指定されたファイル名をメンバー変数に設定する。
    Public Sub New(ByVal strIniFileName As String)
        m_strIniFileName = strIniFileName
    End Sub

    ' パラメータを指定しないコンストラクタ。
    ' デフォルト・ファイル名をメンバー変数に設定する。
    Public Sub New()
        m_strIniFileName = "C:\default.ini"           ' デフォルト ini ファイルのパス
    End Sub

    ' デストラクタ。
    Protected Overloads Overrides Sub Finalize()
        Try
        Finally
            '基本クラスの Finalize メソッドを呼び出す
            MyBase.Finalize()
        End Try
    End Sub


    ' Public メソッド
    Public Sub Close()
        Me.Finalize()
    End Sub

    ' INI ファイルから該当する値を読み込む
    Public Function GetIniString(ByVal lpszSection As String, ByVal lpszEntry As String, Optional ByVal lpszDefault As String = Nothing) As String

        Dim strBuffer As StringBuilder                      ' 読み込み用バッファ変数
        Dim lCharCount As UInteger

        ' 読み込みバッファ変数のメモリを確保しておく
        strBuffer = New StringBuilder(BUFF_LEN)

        ' プロファイル読み込み関数読み込み
        lCharCount = GetPrivateProfileString(lpszSection, lpszEntry, lpszDefault, strBuffer, _
                                     Convert.ToUInt32(strBuffer.Capacity), _
                                     m_strIniFileName)

        ' 読み込んだ内容を返す
        Return (strBuffer.ToString)

    End Function

    ' INI ファイルへ値を書き込む
    Public Function SetIniString(ByVal lpszSection As String, ByVal lpszEntry As String, ByVal lpszString As String) As Boolean
        ' The value is written to the file named by m_strIniFileName, and the API creates the
        ' section or key if it does not exist yet.
        Return (WritePrivateProfileString(lpszSection, lpszEntry, _
                                          lpszString, m_strIniFileName))
    End Function
    Public Sub setoutpathcopy()
        ' Must run after inifilepath is assigned, or the working path becomes Nothing.
        m_strIniFileName = inifilepath
    End Sub
    ' Private メンバー データ
    Private Const BUFF_LEN As Integer = &H100       ' 読み込みデータ・サイズ
    ''' <summary>
    ''' Shared by GetIniString and SetIniString as the target of every profile call.
    ''' </summary>
    Private m_strIniFileName As String              ' デフォルト ini ファイルのパス
End Class
