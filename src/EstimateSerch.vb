''' <summary>
''' Wraps the estimate search dialog Dia_見積検索 for callers. The caller sets the connection string,
''' 会社CD, title and sort order through write-only properties, then calls ShowDialog. ShowDialog
''' passes those settings to a new dialog, shows it modally, and copies its 見積No, 確定 and NoData back
''' into fields. The caller then reads those fields through read-only properties.
''' </summary>
Public Class EstimateSerch

    Private m_ConnectionString As String
    Private m_会社CD As Integer = 0
    Private m_AppTitle As String = "COPIA【コピィア】"
    Private m_NoData As Boolean
    ''' <summary>
    ''' Stays 0 until a dialog has returned a value.
    ''' </summary>
    Private m_見積No As Long = 0
    Private m_Sort As Integer = 0
    Private m_確定 As Boolean = False

    '会社CD
    Public WriteOnly Property 会社CD() As Integer
        Set(ByVal value As Integer)
            m_会社CD = value
        End Set
    End Property

    '接続文字列
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal value As String)
            m_ConnectionString = value
        End Set
    End Property

    'アプリケーションタイトル
    Public WriteOnly Property AppTitle() As String
        Set(ByVal value As String)
            m_AppTitle = value
        End Set
    End Property

    'データがない時 True
    Public ReadOnly Property NoData() As Boolean
        Get
            Return m_NoData
        End Get
    End Property

    '見積№
    Public ReadOnly Property 見積No() As Long
        Get
            Return m_見積No
        End Get
    End Property

    '並び順
    Public WriteOnly Property Sort() As Integer
        Set(ByVal value As Integer)
            m_Sort = value
        End Set
    End Property

    '確定フラグ
    Public ReadOnly Property 確定() As Boolean
        Get
            Return m_確定
        End Get
    End Property

    'コンストラクタ
    Sub New()
    End Sub

    ''' <summary>
    ''' Holds nothing to release, because each dialog is disposed inside ShowDialog.
    ''' </summary>
    Public Sub Dispose()
    End Sub

    Public Sub ShowDialog()

        Dim blnError As Boolean = False

        ' Setup is rejected when the connection string is unset or blank after trimming.
        If IsNothing(m_ConnectionString) Or IsNothing(m_会社CD) Then
            blnError = True
        ElseIf m_ConnectionString.Trim.Length = 0 Or m_会社CD.ToString.Length = 0 Then
            blnError = True
        End If

        If blnError Then
            ' On rejection no dialog is shown, and 見積No and NoData keep the values from any
            ' earlier call.
            MsgBox("未設定のパラメータがあります", vbCritical, "起動エラー - " & m_AppTitle)
            m_確定 = False
            Exit Sub
        End If

        Dim frmDialog As New Dia_見積検索

        'パラメータセット
        frmDialog.AppTitle = m_AppTitle
        frmDialog.会社CD = m_会社CD
        frmDialog.ConnectionString = m_ConnectionString
        frmDialog.Sort = m_Sort

        'フォーム表示
        frmDialog.ShowDialog()

        '戻り値セット
        m_見積No = frmDialog.見積No
        ' Copied only after the modal dialog closes, so these reflect the latest search.
        m_確定 = frmDialog.確定
        m_NoData = frmDialog.NoData

        'フォーム開放
        frmDialog.Dispose()
        frmDialog = Nothing

    End Sub

End Class
