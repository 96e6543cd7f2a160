''' <summary>
''' Loads one company's master row and its condition settings into the private m_Local structure,
''' exposes them through read-only properties, and issues running numbers per company and year. The
''' connection string must be set first, and READ must succeed before the properties, Get_年度 and
''' Get_発番 give meaningful values, since READ fills every field, including the company code that
''' both numbering queries filter on. Image folders are formed from IMG_PATH plus the two fixed
''' subfolders, and a file name is kept only when that file exists. Get_発番 opens its own connection
''' and transaction, lets Is_発番Rec read the stored last number under a lock, and writes the next
''' number back before committing.
''' </summary>
Public Class cls_Company
    ''' <summary>
    ''' READ appends this to IMG_PATH as is, so a stored IMG_PATH needs a trailing separator for the
    ''' result to name a subfolder; only the application-path fallback adds one itself.
    ''' </summary>
    Private LOGO_FOLDER As String = "IMG\会社\ロゴIMG\"
    Private STAMP_FOLDER As String = "IMG\会社\印IMG\"
    Public Enum 条件
        金額丸め = 1
    End Enum
    ''' <summary>
    ''' All state that READ fills lives here; because m_Local is a field, assignments through
    ''' m_Local.x change the stored copy in place.
    ''' </summary>
    Private Structure STRUCT_LOCAL
        Dim int基本開始時間 As Integer
        Dim int基本終了時間 As Integer
        Dim int目標金額 As Integer
        Dim clr指名 As System.Drawing.Color
        Dim str会社名 As String
        Dim str会社TEL As String
        Dim int期首月 As Integer
        Dim strMail As String
        Dim strIMG_PATH As String
        Dim strロゴPathName As String
        Dim strロゴFileName As String
        Dim str会社印PathName As String
        Dim str会社印FileName As String

        ''' <summary>
        ''' Declared without a type, so it is an Object; READ and Get_発番 each build new connections
        ''' from it.
        ''' </summary>
        Dim strConnectionString
        ''' <summary>
        ''' Indexed directly by 条件No; after Initialize it has 11 slots, 0 to 10, matching the 条件No
        ''' &lt;= 10 filter in READ.
        ''' </summary>
        Dim bln条件() As Boolean
        Dim int会社CD As Integer
        Dim int条件値() As Integer
        ''' <summary>
        ''' Must run before READ or the condition properties, or the arrays are Nothing and indexing
        ''' throws; the constructor calls it.
        ''' </summary>
        Public Sub Initialize()
            ReDim bln条件(10)
            ReDim int条件値(10)
        End Sub

    End Structure
    Private m_Local As STRUCT_LOCAL
    Private m_clsICF As New cls_PelnotraCommonFunction

    ''' <summary>
    ''' Must be set before READ and Get_発番.
    ''' </summary>
    Public WriteOnly Property ConectionString() As String
        Set(ByVal Value As String)
            m_Local.strConnectionString = Value
        End Set
    End Property
    '会社名プロパティ
    Public ReadOnly Property 会社名() As String
        Get
            Return m_Local.str会社名
        End Get
    End Property
    Public ReadOnly Property TEL() As String
        Get
            Return m_Local.str会社TEL
        End Get
    End Property
    Public ReadOnly Property 開始時間() As Long
        Get
            Return m_Local.int基本開始時間
        End Get
    End Property
    Public ReadOnly Property 終了時間() As Long
        Get
            Return m_Local.int基本終了時間
        End Get
    End Property
    Public ReadOnly Property 目標金額() As Long
        Get
            Return m_Local.int目標金額
        End Get
    End Property
    ''' <summary>
    ''' Built in READ from a Win32 color number, so a stored 255 gives red.
    ''' </summary>
    Public ReadOnly Property 指名COLOR() As System.Drawing.Color
        Get
            Return m_Local.clr指名
        End Get
    End Property
    Public ReadOnly Property IMG_PATH() As String
        Get
            Return m_Local.strIMG_PATH
        End Get
    End Property
    Public ReadOnly Property MAIL() As String
        Get
            Return m_Local.strMail
        End Get
    End Property
    Public Enum En画像PATH
        PATHロゴ = 1
        PATH_FileName_ロゴ = 2
        PATH会社印 = 3
        PATH_FileName_会社印 = 4
    End Enum

    ''' <summary>
    ''' Checks Trim on the stored name, so an empty or blank name gives "", and any unmatched index
    ''' also falls through to "". The FileName cases concatenate folder and name with no separator
    ''' of their own, relying on the folder ending in "\".
    ''' </summary>
    Public ReadOnly Property 画像PATH(ByVal Index As En画像PATH) As String
        Get
            Select Case Index
                Case En画像PATH.PATHロゴ
                    ' An empty name gives "" rather than a partial path.
                    If m_Local.strロゴPathName.Trim <> "" Then
                        Return m_Local.strロゴPathName

                    End If
                Case En画像PATH.PATH_FileName_ロゴ
                    If m_Local.strロゴFileName.Trim <> "" Then
                        Return m_Local.strロゴPathName & m_Local.strロゴFileName
                    End If
                Case En画像PATH.PATH会社印
                    If m_Local.str会社印PathName.Trim <> "" Then
                        Return m_Local.str会社印PathName
                    End If
                Case En画像PATH.PATH_FileName_会社印
                    If m_Local.str会社印FileName.Trim <> "" Then
                        Return m_Local.str会社印PathName & m_Local.str会社印FileName
                    End If
            End Select
            Return ""
        End Get
    End Property

    Public Enum En画像
        PATHロゴ = 1
        PATH会社印 = 2
    End Enum

    ''' <summary>
    ''' Uses the same folder-plus-name rule as 画像PATH; with no name, strPATH stays empty,
    ''' File.Exists returns False and Nothing comes back. Each read loads a new Image that the
    ''' caller owns, and Image.FromFile keeps the file open until that Image is disposed.
    ''' </summary>
    Public ReadOnly Property 会社画像(ByVal Index As En画像) As System.Drawing.Image
        Get
            Dim strPATH As String = String.Empty
            Select Case Index
                Case En画像.PATHロゴ
                    If m_Local.strロゴFileName.Trim <> "" Then
                        strPATH = m_Local.strロゴPathName & m_Local.strロゴFileName
                    End If
                Case En画像.PATH会社印
                    If m_Local.str会社印FileName.Trim <> "" Then
                        strPATH = m_Local.str会社印PathName & m_Local.str会社印FileName
                    End If
            End Select
            If System.IO.File.Exists(strPATH) Then
                Return System.Drawing.Image.FromFile(strPATH)
            End If
            Return Nothing
        End Get
    End Property
    '条件プロパティ
    Public ReadOnly Property 動作条件(ByVal 条件No As 条件) As Boolean
        Get
            ' True only for numbers that had a row in the last READ; a value outside 0 to 10
            ' throws IndexOutOfRangeException.
            Return m_Local.bln条件(条件No)
        End Get
    End Property
    Public ReadOnly Property 条件値(ByVal 条件No As 条件) As Integer
        Get
            ' Holds 0 for a number that has never had a row.
            Return m_Local.int条件値(条件No)
        End Get
    End Property

    ''' <summary>
    ''' Runs two independent queries, each on its own connection: the company row, then the
    ''' condition rows. Errors are shown in a message box, not thrown; it returns False if no
    ''' company row exists or either query fails, and the condition query still runs after a failed
    ''' company query.
    ''' </summary>
    Public Function READ(ByVal int会社CD As Integer) As Boolean

        Dim bln結果 As Boolean = True   '関数リターン
        ' Stored before the query, so Get_発番 uses this code even when no company row is found.
        m_Local.int会社CD = int会社CD
        Dim strSQL As String = ""       'SQL文

        strSQL = ""
        strSQL += " SELECT * "
        strSQL += " FROM "
        strSQL += " M_01_会社"
        strSQL += " WHERE "
        strSQL += " 会社CD=" & int会社CD
        Dim cn As New System.Data.SqlClient.SqlConnection(m_Local.strConnectionString)
        Dim cm As New System.Data.SqlClient.SqlCommand(strSQL, cn)
        Dim dr As System.Data.SqlClient.SqlDataReader

        Try
            cn.Open()
            dr = cm.ExecuteReader()
            ' Only the first row is used; with no row the earlier field values are left unchanged.
            If dr.Read() Then
                m_Local.str会社名 = dr("会社名称").ToString
                m_Local.str会社TEL = dr("TEL").ToString
                m_Local.int期首月 = m_clsICF.ValEx(dr("会社期首月").ToString)
                m_Local.strMail = dr("MAIL").ToString
                ' Val reads leading digits and gives 0 for empty or non-numeric text, so a blank
                ' column becomes 0.
                m_Local.int基本開始時間 = Val(dr("基本開始時間").ToString)
                m_Local.int基本終了時間 = Val(dr("基本終了時間").ToString)
                m_Local.int目標金額 = Val(dr("月目標金額").ToString)
                m_Local.clr指名 = System.Drawing.ColorTranslator.FromWin32(Val(dr("指名COLOR").ToString))
                m_Local.strIMG_PATH = dr("IMG_PATH").ToString
                ' A blank IMG_PATH falls back to the application folder with a trailing "\".
                If m_Local.strIMG_PATH.Trim.Length = 0 Then
                    m_Local.strIMG_PATH = m_clsICF.AppPath & "\"
                End If
                m_Local.strロゴPathName = m_Local.strIMG_PATH & LOGO_FOLDER
                m_Local.str会社印PathName = m_Local.strIMG_PATH & STAMP_FOLDER
                ' CreateDirectory also creates missing parent folders, so both image folders exist
                ' after a successful READ.
                If System.IO.Directory.Exists(m_Local.strロゴPathName) = False Then
                    System.IO.Directory.CreateDirectory(m_Local.strロゴPathName)
                End If
                If System.IO.Directory.Exists(m_Local.str会社印PathName) = False Then
                    System.IO.Directory.CreateDirectory(m_Local.str会社印PathName)
                End If
                ' A file name is kept only when the file exists. Otherwise the field is "".
                If m_clsICF.IsFileExists(m_Local.strロゴPathName, dr("画像FILE1").ToString) Then
                    m_Local.strロゴFileName = dr("画像FILE1").ToString
                Else
                    m_Local.strロゴFileName = ""
                End If
                If m_clsICF.IsFileExists(m_Local.str会社印PathName, dr("画像FILE2").ToString) Then
                    m_Local.str会社印FileName = dr("画像FILE2").ToString
                Else
                    m_Local.str会社印FileName = ""
                End If
            Else
                bln結果 = False
            End If

            dr.Close()
            cm.Dispose()
            cn.Close()
            cn.Dispose()
        Catch ex As Exception
            MsgBox("会社情報の取得に失敗しました。[" & ex.Message & "]", MsgBoxStyle.Information, "会社情報取得エラー")
            cn.Dispose()
            bln結果 = False
        End Try

        ' Only the flags are cleared, so a condition deleted since the last READ reads False;
        ' int条件値 keeps earlier values until a row overwrites them.
        For i As Integer = 0 To UBound(m_Local.bln条件)
            m_Local.bln条件(i) = False
        Next

        '-----------------------------------------------------------------------------------------------------------
        '条件設定データの取得
        '-----------------------------------------------------------------------------------------------------------
        strSQL = ""
        strSQL += " SELECT 条件No,設定数値 "
        strSQL += " FROM "
        strSQL += " M_91_条件設定 "
        strSQL += " WHERE "
        ' This filter keeps 条件No within the array bounds set by Initialize.
        strSQL += " 条件No <= 10 "
        Dim cn2 As New System.Data.SqlClient.SqlConnection(m_Local.strConnectionString)
        Dim cm2 As New System.Data.SqlClient.SqlCommand(strSQL, cn2)
        Dim dr2 As System.Data.SqlClient.SqlDataReader

        Try
            cn2.Open()
            dr2 = cm2.ExecuteReader()
            While dr2.Read()
                ' Example: a row with 条件No 1 and 設定数値 "100" sets bln条件(1) to True and int条件値(1) to
                ' 100.
                m_Local.bln条件(dr2("条件No")) = True
                m_Local.int条件値(dr2("条件No")) = Val(dr2("設定数値").ToString)
            End While
            dr2.Close()
            cm2.Dispose()
            cn2.Close()
            cn2.Dispose()
        Catch ex As Exception
            MsgBox("動作条件情報の取得に失敗しました。[" & ex.Message & "]", MsgBoxStyle.Information, "動作条件情報取得エラー")
            cn2.Dispose()
            bln結果 = False
        End Try

        Return bln結果  '検索結果

    End Function

    ''' <summary>
    ''' Gives the fiscal year whose first month is 期首月. With 期首月 4, month 3 of year Y returns Y-1
    ''' and month 4 returns Y; before READ, 期首月 is 0, so the current year is always returned.
    ''' </summary>
    Public Function Get_年度() As Integer

        If Now.Month >= m_Local.int期首月 Then
            Return Now.Year
        Else
            Return Now.Year - 1
        End If
    End Function

    '---------------------------------------------------------------------
    '機能：発番種類に応じた発番情報を返す(発番ﾃﾞｰﾀの更新まで行う)
    '引数：int年度   -I-   ：年度
    '：intType -I-   ：発番の種類
    '：int発番 -O-   ：発番
    '機能：発番レコードの有無の確実にする(発番の種類無視)
    '引数：int年度   -I-   ：年度
    '：cn      -I-   ：コネクション
    '：dbTran  -I-   ：トランザクション
    '戻値：True:存在する False:存在しない
    '---------------------------------------------------------------------
    Public Enum 発番種類
        売上 = 1
        入金 = 2
        仕入 = 3
        支払 = 4
        在庫 = 5
        預出庫 = 6
        見積 = 7
        受注 = 8
        発注 = 9
        画像 = 10
    End Enum
    ''' <summary>
    ''' The stored column holds the last number issued. Is_発番Rec reads it and adds 1, and the UPDATE
    ''' or INSERT below writes that value back on the same connection and transaction. The value
    ''' returned is the one now stored. For example, a stored 41 returns 42, and a missing row
    ''' returns 1. When the read or the write fails, nothing is stored and 0 is returned.
    ''' </summary>
    Public Function Get_発番(ByVal int年度 As Integer, ByVal intType As 発番種類) As Integer
        Dim dbTran As System.Data.SqlClient.SqlTransaction      'トランザクション
        Dim cn As System.Data.SqlClient.SqlConnection           'ｺﾈｸｼｮﾝ
        Dim strSQL As String = ""                               'SQL文

        Dim int発番 As Integer
        ' Indexed by the 発番種類 value, so index 0 is a placeholder and, for example, 入金 = 2 selects
        ' "入金No"; this array and the one in Is_発番Rec must stay in the enum's order.
        Dim arrcol() As String = {"", "売上No", "入金No", "仕入No", "支払No", "在庫No", "預在庫No", "見積No", "受注No", "発注No", "画像No"}

        '初期化
        int発番 = 0

        cn = New System.Data.SqlClient.SqlConnection(m_Local.strConnectionString)
        ' An open failure is outside any Try and reaches the caller.
        cn.Open()
        '---------------------------------------------------
        'トランザクション開始
        '---------------------------------------------------
        dbTran = cn.BeginTransaction()

        '-----------------------------------------------------------------------------------------------------------
        'この会社のこの年度の発番レコードが無ければ作成
        '-----------------------------------------------------------------------------------------------------------
        If Is_発番Rec(int年度, intType, int発番, cn, dbTran) Then
            '年度の最大発番項目の更新
            strSQL += " UPDATE S_02_発番 SET"
            ' Writes the new value, not an increment, into the column chosen by intType.
            strSQL += " " & arrcol(intType) & "=" & int発番
            strSQL += " WHERE "
            strSQL += " 会社CD=" & m_Local.int会社CD
            strSQL += " AND 年度=" & int年度
        Else
            '存在しない場合のインサート
            strSQL += " INSERT INTO S_02_発番(会社CD,年度," & arrcol(intType) & ")"
            ' Only this type's column is given a value in the new row.
            strSQL += " VALUES (" & m_Local.int会社CD & ","
            strSQL += "" & int年度 & ","
            strSQL += "" & int発番 & ")"
        End If

        Dim cm As New System.Data.SqlClient.SqlCommand(strSQL, cn, dbTran)
        Try
            ' Is_発番Rec sets int発番 to 0 only in its error path, so 0 here both skips the write and,
            ' below, selects rollback.
            If int発番 <> 0 Then cm.ExecuteNonQuery()
            cm.Dispose()
        Catch ex As Exception
            MsgBox("会社情報の取得に失敗しました。[" & ex.Message & "]", MsgBoxStyle.Information, "会社情報取得エラー")
            int発番 = 0
        End Try


        '----------------------------------------------------------------------------
        'トランザクションのコミット(DBの確定)、失敗時はロールバック
        '----------------------------------------------------------------------------
        If int発番 = 0 Then
            ' Ending the transaction either way also releases the lock taken by the SELECT in
            ' Is_発番Rec.
            dbTran.Rollback()
        Else
            dbTran.Commit()
        End If
        dbTran.Dispose()

        cn.Close()
        cn.Dispose()

        Get_発番 = int発番
    End Function

    ''' <summary>
    ''' Works inside the caller's open transaction and returns through int発番: a found row gives the
    ''' stored value plus 1 and True, no row gives 1 and False, and an error gives 0 and False.
    ''' </summary>
    Private Function Is_発番Rec(ByVal int年度 As Integer, ByVal intType As 発番種類, ByRef int発番 As Integer, ByVal cn As System.Data.SqlClient.SqlConnection, ByVal dbTran As System.Data.SqlClient.SqlTransaction) As Boolean
        Dim cm As System.Data.SqlClient.SqlCommand              'ｺﾏﾝﾄﾞ
        Dim ret As Boolean                                      '関数リターン
        Dim strSQL As String = ""                               'SQL文

        Dim dr As System.Data.SqlClient.SqlDataReader = Nothing   'データリーダー
        Dim arrcol() As String = {"", "売上No", "入金No", "仕入No", "支払No", "在庫No", "預在庫No", "見積No", "受注No", "発注No", "画像No"}

        '初期化
        ret = False
        '発番の初期値は 1
        int発番 = 1

        strSQL += " SELECT " & arrcol(intType)
        strSQL += " FROM "
        ' UPDLOCK with HOLDLOCK keeps the lock, and a key-range lock when the row is missing,
        ' until the transaction ends, so a second caller for the same company and year waits
        ' instead of reading the same number.
        strSQL += " S_02_発番 WITH (UPDLOCK, HOLDLOCK) "
        strSQL += " WHERE"
        strSQL += " 会社CD=" & m_Local.int会社CD
        strSQL += " AND 年度=" & int年度

        cm = New System.Data.SqlClient.SqlCommand(strSQL, cn, dbTran)

        Try
            dr = cm.ExecuteReader()
            If dr.Read() Then
                ret = True
                ' A NULL column turns into "" and Val gives 0, so the result is 1 and the UPDATE
                ' path is taken.
                int発番 = Val(dr(arrcol(intType)).ToString) + 1
            End If
            dr.Close()
            cm.Dispose()
        Catch ex As Exception
            MsgBox("発番情報の取得に失敗しました。[" & ex.Message & "]", MsgBoxStyle.Information, "発番情報取得エラー")
            ' Closes the reader so the shared connection is free when Get_発番 rolls back.
            If dr IsNot Nothing Then dr.Close()
            int発番 = 0
        End Try

        Is_発番Rec = ret   'True:発番レコードがある False:無い
    End Function

    '------------------------------------------------------------------------------------
    'コンストラクタ
    '------------------------------------------------------------------------------------
    Public Sub New()
        ' Empty strings let 画像PATH and 会社画像 call Trim before READ has run, returning "" or
        ' Nothing.
        m_Local.Initialize()
        m_Local.strロゴPathName = ""
        m_Local.strロゴFileName = ""
        m_Local.str会社印PathName = ""
        m_Local.str会社印FileName = ""
    End Sub

End Class
