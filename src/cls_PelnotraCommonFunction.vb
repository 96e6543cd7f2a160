''' <summary>
''' Common functions used by Dia_見積検索 and cls_Company.
''' </summary>
Public Class cls_PelnotraCommonFunction

    ' Get_見積一覧 puts the search text into a LIKE pattern, where these characters are not literal.
    Private Const RESTRICTED_CHARS As String = "%_[]"

    Private m_strConnectionString As String

    '接続文字列(GetQueryDataSet で使用)
    Public WriteOnly Property ConectionString() As String
        Set(ByVal Value As String)
            m_strConnectionString = Value
        End Set
    End Property

    '使用できない文字の説明
    Public ReadOnly Property RestrictedMsg() As String
        Get
            Return "使用できない文字： % _ [ ]"
        End Get
    End Property

    '実行中のプログラムのフォルダ(末尾の区切り文字なし)
    Public ReadOnly Property AppPath() As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    ''' <summary>
    ''' Runs strSQL and returns its rows in the table strTableName. On a failure the message is shown
    ''' and the table is left empty, so the caller's Tables(0) still stands.
    ''' </summary>
    Public Function GetQueryDataSet(ByVal strSQL As String, ByVal strTableName As String) As DataSet
        Dim ds As New DataSet
        Dim cn As New System.Data.SqlClient.SqlConnection(m_strConnectionString)
        Dim da As New System.Data.SqlClient.SqlDataAdapter(strSQL, cn)

        Try
            da.Fill(ds, strTableName)
        Catch ex As Exception
            MsgBox("データの取得に失敗しました。[" & ex.Message & "]", MsgBoxStyle.Information, "データ取得エラー")
            If Not ds.Tables.Contains(strTableName) Then
                ds.Tables.Add(strTableName)
            End If
        End Try

        da.Dispose()
        cn.Dispose()
        Return ds
    End Function

    '文字列の数値(空文字は 0)
    Public Function ValEx(ByVal strValue As String) As Double
        Return Val(strValue)
    End Function

    '使用できない文字が含まれていれば False
    Public Function CheckStringRestricted(ByVal strValue As String) As Boolean
        Return strValue.IndexOfAny(RESTRICTED_CHARS.ToCharArray) < 0
    End Function

    'ラベルの角を丸くする
    Public Sub SetRegionToLabel(ByVal lbl As Label)
        Dim intR As Integer = 10    '角の直径
        Dim path As New System.Drawing.Drawing2D.GraphicsPath

        path.AddArc(0, 0, intR, intR, 180, 90)
        path.AddArc(lbl.Width - intR, 0, intR, intR, 270, 90)
        path.AddArc(lbl.Width - intR, lbl.Height - intR, intR, intR, 0, 90)
        path.AddArc(0, lbl.Height - intR, intR, intR, 90, 90)
        path.CloseFigure()
        lbl.Region = New Region(path)
    End Sub

    'フォルダ & ファイル名のファイルがあれば True(ファイル名が空なら False)
    Public Function IsFileExists(ByVal strPath As String, ByVal strFileName As String) As Boolean
        If strFileName.Trim.Length = 0 Then
            Return False
        End If
        Return System.IO.File.Exists(strPath & strFileName)
    End Function

End Class
