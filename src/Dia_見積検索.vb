''' <summary>
''' A dialog for looking up quotes. The caller sets the connection string, company code, title and
''' sort order, then shows the form and reads 見積No, 確定 and NoData after it closes. On load it reads
''' the company record and configures the grid. It then runs one search through the search box's
''' Leave handler. The search text is treated as a quote number when it parses as a number, and
''' otherwise as a fragment of the customer name or kana. Get_見積一覧 builds SQL restricted to the
''' company's current fiscal year and fills the grid. Each result row copies its formatting from a
''' hidden template row kept at the bottom. Selecting a row stores its quote number and sets 確定;
''' closing clears it.
''' </summary>
Friend Class Dia_見積検索

    Friend WriteOnly Property ConnectionString() As Object
        Set(ByVal value As Object)
            ' The same value goes to the local copy and to both helper objects; m_clsCMP needs it
            ' before Init_Form reads the company record, so set it before the form loads.
            m_Local.strConnectionString = value
            m_clsICF.ConectionString = value
            m_clsCMP.ConectionString = value
        End Set
    End Property
    Friend WriteOnly Property 会社CD() As Integer
        Set(ByVal value As Integer)
            ' Used for the company READ and for both the quote and staff WHERE clauses, so it must
            ' be set before the form is shown.
            m_Local.int会社CD = value
        End Set
    End Property
    Friend WriteOnly Property AppTitle() As String
        Set(ByVal value As String)
            m_Local.strAppTitle = value
        End Set
    End Property

    ''' <summary>
    ''' Holds 0 unless a row was accepted through btn_選択.
    ''' </summary>
    Friend ReadOnly Property 見積No() As Long
        Get
            Return m_見積No
        End Get
    End Property

    ''' <summary>
    ''' Read when each search runs: 1 orders by customer kana, 2 by staff name, and any other value
    ''' by quote number, newest first.
    ''' </summary>
    Friend WriteOnly Property Sort() As Integer
        Set(ByVal value As Integer)
            m_Sort = value
        End Set
    End Property

    ''' <summary>
    ''' True only when btn_選択 accepted a row whose quote number is above 0; the close path sets it
    ''' False.
    ''' </summary>
    Friend ReadOnly Property 確定() As Boolean
        Get
            Return m_確定
        End Get
    End Property

    ''' <summary>
    ''' True when the last search found no quote.
    ''' </summary>
    Friend ReadOnly Property NoData() As Boolean
        Get
            Return m_NoData
        End Get
    End Property

    ''' <summary>
    ''' Grid column indexes; Get_見積一覧 writes results in this order, and btn_選択 reads the quote
    ''' number back from column 0.
    ''' </summary>
    Private Enum en明細Col As Integer
        見積No = 0
        見積日付
        得意先名
        見積金額
        作成者
        見積区分
    End Enum


    '----------------------------------------------------
    '   List 属性
    '----------------------------------------------------
    Private m_見積No As Long = 0
    Private m_Sort As Integer = 0
    Private m_確定 As Boolean = False
    Private m_NoData As Boolean = False

    '----------------------------------------------------
    '   ローカル 構造体
    '----------------------------------------------------
    Private Structure STRUCT_LOCAL
        Dim int会社CD As Integer
        Dim strAppTitle As String
        Dim strConnectionString As String
        Dim blnChangeFlg As Boolean
        ''' <summary>
        ''' Forces the first Leave pass to search even though the text has not changed; Init_Form
        ''' sets it after reading the company, and the Leave handler clears it.
        ''' </summary>
        Dim blnDataLoad As Boolean
        ''' <summary>
        ''' Text captured on Enter so that Leave only searches again when the text actually changed.
        ''' </summary>
        Dim Bef検索条件 As String
    End Structure
    '----------------------------------------------------
    '   オブジェクト定義
    '----------------------------------------------------
    Private m_clsICF As New cls_PelnotraCommonFunction
    Private m_clsCMP As New cls_Company

    Private m_Local As STRUCT_LOCAL

    '----------------------------------------------------
    '   フォーム初期化
    '----------------------------------------------------
    Private Sub Init_Form()

        m_clsICF.SetRegionToLabel(lbl_Message)

        lbl_Message.Text = "検索条件を入力してください　(数字:見積No　文字：得意先名)"

        ' Loads the company record; Get_見積一覧 later takes the fiscal year from it through Get_年度.
        m_clsCMP.READ(m_Local.int会社CD)
        m_Local.blnDataLoad = True


        Me.Text = "見積検索 - " & m_Local.strAppTitle

        ''データ　リスト初期化
        Clear_Form()

        Dim spdInMap As FarPoint.Win.Spread.InputMap
        ' Applies while focus is inside the grid: Enter moves to the next column with wrap, and
        ' F1/F12 are mapped to no grid action.
        spdInMap = spd_明細.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)

        'Enterキーでセル移動を次列にする
        spdInMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Enter, Keys.None), FarPoint.Win.Spread.SpreadActions.MoveToNextColumnWrap)

        '機能キーを無効にする
        spdInMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F1, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        spdInMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.F12, Keys.None), FarPoint.Win.Spread.SpreadActions.None)


    End Sub

    Private Sub Clear_Form()
        ' Two rows remain after a clear; the last one is hidden and serves as the template that
        ' Get_見積一覧 copies into each result row.
        spd_明細.ActiveSheet.RowCount = 2
        spd_明細.ActiveSheet.Rows(1).Visible = False
        spd_明細.ActiveSheet.ClearRange(1, 1, spd_明細.ActiveSheet.RowCount, spd_明細.ActiveSheet.ColumnCount, True)
        spd_明細.ActiveSheet.ActiveColumnIndex = 0
        spd_明細.ActiveSheet.ActiveRowIndex = 1
    End Sub

    Private Sub Dia_見積検索_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Cleared before Init_Form sets it True, so the direct Leave call below always runs a
        ' search.
        m_Local.blnDataLoad = False

        Init_Form()

        ' Runs the initial search with the box's current text; with empty text, no filter is added
        ' and every non-deleted quote of the year is listed.
        txt_条件_Leave(txt_条件, New System.EventArgs)


    End Sub

    Private Sub Dia_見積検索_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Select Case e.KeyCode
            Case Keys.Enter, Keys.Return
                Dim bln_済 As Boolean
                ' Shift+Enter moves focus backwards.
                bln_済 = Not (e.Modifiers = Keys.Shift)

                ' When the grid has focus, Enter is left to the grid's own input map.
                If Me.ActiveControl.Equals(spd_明細) Then
                Else
                    Me.SelectNextControl(Me.ActiveControl, bln_済, True, True, True)
                    e.Handled = True
                End If

            Case Keys.F1
                btn_選択.PerformClick()
            Case Keys.F12
                btn_閉じる.PerformClick()
            Case Keys.Escape
                btn_閉じる.PerformClick()
        End Select
    End Sub

    Private Sub btnFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_閉じる.Click, btn_選択.Click
        Dim lng_temp As Long

        ' Dispatches on the control's Name through late binding, so renaming either button breaks
        ' this branch.
        Select Case sender.name
            Case "btn_選択"
                ' More than 2 rows means at least one result row exists besides row 0 and the
                ' hidden template.
                If spd_明細.ActiveSheet.RowCount > 2 Then

                    ' Val of the active row's quote-number cell; text such as "120" gives 120,
                    ' while an empty or non-numeric cell gives 0, and then nothing happens.
                    lng_temp = Val(spd_明細.ActiveSheet.Cells(spd_明細.ActiveSheet.ActiveRowIndex, en明細Col.見積No).Value)
                    If lng_temp > 0 Then
                        m_見積No = lng_temp
                        m_確定 = True

                        Me.Close()
                    End If

                Else
                    MessageBox.Show("見積の検索条件を入力して、見積データを検索してください", "確認 - " & m_Local.strAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txt_条件.Focus()

                End If

            Case "btn_閉じる"
                m_確定 = False
                Me.Close()
        End Select


    End Sub


    Private Function Get_見積一覧(ByVal FindWhere As String) As Boolean

        Dim ds_temp As DataSet
        ' Requires m_clsCMP.READ to have run, which Init_Form does.
        Dim long_年度 As Long = m_clsCMP.Get_年度()
        Dim str_SQL As String = ""

        Get_見積一覧 = False

        str_SQL = "SELECT tbl見積.見積No,tbl見積.見積日付, tbl見積.得意先名 , tbl見積.合計金額 , " & vbCr & _
            "  IsNull(tbl見積担当者.見積担当者名,'') AS 見積担当者名 ,  " & vbCr & _
            "  IsNull(tbl見積区分.見積区分名,'') AS 見積区分名   " & vbCr & _
            " FROM " & vbCr & _
            "((" & vbCr

        str_SQL = str_SQL & _
            "(SELECT 見積No,見積日付, 得意先名 , 得意先KANA , 合計金額 , 担当者CD1 , 見積区分CD " & vbCr & _
            " FROM D_07_見積 " & vbCr & _
            " WHERE 会社CD = " & m_Local.int会社CD & vbCr & _
            " AND 見積年度 = " & long_年度 & vbCr

        Dim dec_見積No As Decimal
        ' Numeric input becomes an exact match, written with invariant formatting; e.g. "120"
        ' appends "AND 見積No = 120".
        If IsNumeric(FindWhere) AndAlso Decimal.TryParse(FindWhere, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, dec_見積No) Then
            str_SQL = str_SQL & _
                " AND 見積No = " & dec_見積No.ToString(Globalization.CultureInfo.InvariantCulture) & " " & vbCr
        Else
            ' Blank text adds no filter. Other text matches anywhere in the name or kana, with
            ' single quotes doubled to keep the SQL literal intact.
            If (FindWhere.Trim.Length > 0) Then
                str_SQL = str_SQL & _
                    " AND (得意先名 LIKE '%" & FindWhere.Replace("'", "''") & "%' OR 得意先KANA LIKE '%" & FindWhere.Replace("'", "''") & "%') " & vbCr
            End If
        End If

        ' Excludes deleted quotes and closes the derived table opened by the innermost
        ' parenthesis.
        str_SQL = str_SQL & _
            " AND IsNull(削除済FLG,0) = 0 " & vbCr & _
            ") AS tbl見積 " & vbCr
        '担当者情報
        str_SQL = str_SQL & _
            " LEFT JOIN " & vbCr & _
            "(SELECT 担当者CD , 担当者名 AS 見積担当者名 " & vbCr & _
            " FROM M_09_担当者 " & vbCr & _
            " WHERE 会社CD = " & m_Local.int会社CD & vbCr & _
            " AND IsNull(削除済FLG,0) = 0 " & vbCr & _
            ") AS tbl見積担当者 " & vbCr & _
            " ON tbl見積.担当者CD1 = tbl見積担当者.担当者CD " & vbCr & _
            ") "
        '見積区分情報
        str_SQL = str_SQL & _
            " LEFT JOIN " & _
            " (SELECT ITEMCD , 名称 AS 見積区分名 " & _
            " FROM M_02_ITEM " & vbCr & _
            " WHERE ITEM区分 = 'CRM_MKBN' " & vbCr & _
            " AND 見出区分 = 0 " & vbCr & _
            " AND IsNull(削除済FLG,0) = 0 " & vbCr & _
            ") AS tbl見積区分 " & vbCr & _
            " ON tbl見積.見積区分CD = tbl見積区分.ITEMCD " & vbCr & _
            ") "

        ' The nested parentheses wrap each LEFT JOIN in turn; the ORDER BY is appended after the
        ' last one closes.
        Select Case m_Sort
            Case 1
                str_SQL = str_SQL & " ORDER BY tbl見積.得意先KANA; "

            Case 2
                str_SQL = str_SQL & " ORDER BY tbl見積担当者.見積担当者名; "

            Case Else
                str_SQL = str_SQL & " ORDER BY tbl見積.見積No DESC "

        End Select

        ds_temp = m_clsICF.GetQueryDataSet(str_SQL, "t_Tmp")

        ' Clears even when no rows come back, so stale results never remain on screen.
        Clear_Form()

        ' The function returns True only here, which makes NoData the inverse of "any row found".
        If ds_temp.Tables(0).Rows.Count > 0 Then
            Dim dr_temp As DataRow
            Dim i As Integer
            Dim cnt As Integer

            Dim Bdr As FarPoint.Win.LineBorder

            cnt = 1
            Bdr = New FarPoint.Win.LineBorder(Color.Black, 1)

            ' Layout and recalculation are paused during the bulk fill and restored after the
            ' loop.
            spd_明細.SuspendLayout()
            spd_明細.ActiveSheet.AutoCalculation = False

            For i = 0 To ds_temp.Tables(0).Rows.Count - 1
                dr_temp = ds_temp.Tables(0).Rows(i)

                'カーソルをFREEROW(ROW1)にセット
                spd_明細.ActiveSheet.AddRows(cnt, 1)
                ' Inserting at cnt keeps the template as the last row, and the copy gives the new
                ' row the template's cells before values are written.
                spd_明細.ActiveSheet.CopyRange(spd_明細.ActiveSheet.RowCount - 1, 0, cnt, 0, 1, spd_明細.ActiveSheet.ColumnCount, False)

                spd_明細.ActiveSheet.Rows(cnt).Height = 30
                spd_明細.ActiveSheet.Rows(cnt).Border = Bdr

                spd_明細.ActiveSheet.Cells(cnt, en明細Col.見積No).Value = dr_temp("見積No").ToString
                ' The stored date is a number formatted with slashes as 0000/00/00, parsed, and
                ' shown as yy/MM/dd.
                spd_明細.ActiveSheet.Cells(cnt, en明細Col.見積日付).Value = CDate(Format(Val(dr_temp("見積日付").ToString), "0000/00/00")).ToString("yy/MM/dd")
                spd_明細.ActiveSheet.Cells(cnt, en明細Col.得意先名).Value = dr_temp("得意先名").ToString
                spd_明細.ActiveSheet.Cells(cnt, en明細Col.見積金額).Value = dr_temp("合計金額").ToString
                spd_明細.ActiveSheet.Cells(cnt, en明細Col.作成者).Value = dr_temp("見積担当者名").ToString
                spd_明細.ActiveSheet.Cells(cnt, en明細Col.見積区分).Value = dr_temp("見積区分名").ToString

                dr_temp = Nothing
                cnt = cnt + 1
            Next

            spd_明細.ActiveSheet.ActiveColumnIndex = 0
            spd_明細.ActiveSheet.ActiveRowIndex = 1
            spd_明細.ActiveSheet.AutoCalculation = True
            spd_明細.ResumeLayout()
            ' Focus moves to the grid so the first row is ready for selection.
            spd_明細.Focus()
            Get_見積一覧 = True
        End If
        ds_temp.Dispose()
    End Function


    Private Sub txt_条件_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_条件.Enter
        If sender.Equals(txt_条件) Then
            ' Stores the text for comparison on Leave and selects it all for easy overwriting.
            m_Local.Bef検索条件 = txt_条件.Text
            txt_条件.SelectAll()
        End If
    End Sub


    Private Sub txt_条件_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_条件.Leave

        If sender.Equals(txt_条件) Then
            ' Searches only when the text changed or on the forced first pass.
            If m_Local.Bef検索条件 <> txt_条件.Text Or m_Local.blnDataLoad Then
                m_Local.blnDataLoad = False
                ' Restricted characters abort the search and return focus to the box; NoData keeps
                ' its previous value.
                If m_clsICF.CheckStringRestricted(txt_条件.Text) = False Then
                    MessageBox.Show("条件に使用できない文字が含まれています" & vbCrLf & m_clsICF.RestrictedMsg, "入力エラー - " & m_Local.strAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txt_条件.Focus()
                Else

                    m_NoData = Not Get_見積一覧(txt_条件.Text)
                End If
            End If
        End If

    End Sub

    Private Sub spd_明細_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs)
        btn_選択.PerformClick()
    End Sub

    Private Sub spd_明細_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            btn_選択.PerformClick()
        End If
    End Sub


    ''' <summary>
    ''' Double-clicking a cell selects the active row, exactly like btn_選択.
    ''' </summary>
    Private Sub spd_明細_CellDoubleClick1(ByVal sender As System.Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles spd_明細.CellDoubleClick
        btn_選択.PerformClick()
    End Sub
End Class
