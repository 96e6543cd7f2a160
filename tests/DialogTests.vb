''' <summary>
''' Drives the EstimateSerch dialog as a user would, through OpenDialog and Run. These show the
''' dialog modally while timers close each message box, recording its text, and run one action on
''' the visible dialog. Actions read the grid with Grid and Listed, type conditions with Search,
''' click buttons by name and send keys with Press. After ShowDialog returns, tests check 確定, 見積No,
''' NoData and the recorded messages.
''' </summary>
<Collection("Server")>
Public Class DialogTests

    <Fact>
    Public Sub MissingConnectionStringShowsMessage()
        ' No ConnectionString is set, so the dialog has nothing to connect with.
        Dim dialog As New EstimateSerch
        Dim messages As List(Of String) = Run(AddressOf dialog.ShowDialog)
        ' The exact list also shows that the dialog never stayed visible long enough for the
        ' closer to record "still open".
        Assert.Equal({"未設定のパラメータがあります"}, messages)
        Assert.False(dialog.確定)
    End Sub

    <Fact>
    Public Sub OpenListsThisYearsQuotesNewestFirst()
        Dim rows As String() = Nothing
        Dim first As String() = Nothing
        Dim messages As New List(Of String)
        Dim dialog As EstimateSerch = OpenDialog(0, Sub(f)
                                                         rows = Listed(f)
                                                         first = Enumerable.Range(0, 6).Select(Function(c) CStr(Grid(f).Cells(1, c).Value)).ToArray()
                                                         ' Every action closes the dialog itself; otherwise
                                                         ' the closer shuts it five seconds later and adds
                                                         ' "still open", which Assert.Empty would catch.
                                                         Click(f, "btn_閉じる")
                                                     End Sub, messages)
        Assert.Empty(messages)
        Assert.Equal({"103", "102", "101"}, rows)
        ' Row 1 is the first data row under the header. The date shows as two-digit year, month
        ' and day, and the name keeps its apostrophe.
        Assert.Equal({"103", Now.ToString("yy") & "/03/15", "O'Neil商会", "80000", "かとう", "新規"}, first)
        Assert.False(dialog.NoData)
    End Sub

    <Theory>
    <InlineData(1, "102,103,101")>
    <InlineData(2, "101,103,102")>
    Public Sub SortOrdersByKanaOrAuthor(ByVal sort As Integer, ByVal expected As String)
        Dim rows As String() = Nothing
        OpenDialog(sort, Sub(f)
                             rows = Listed(f)
                             Click(f, "btn_閉じる")
                         End Sub)
        Assert.Equal(expected, String.Join(",", rows))
    End Sub

    <Fact>
    Public Sub SearchByNumberOrText()
        Dim found As New List(Of String())
        OpenDialog(0, Sub(f)
                          ' Each search replaces the previous condition; a number matches one
                          ' estimate, and "商" matches two rows, listed 103 then 102.
                          For Each text As String In {"101", "ヤマダ", "O'Neil", "商"}
                              Search(f, text)
                              found.Add(Listed(f))
                          Next
                          Click(f, "btn_閉じる")
                      End Sub)
        Assert.Equal({({"101"}), ({"101"}), ({"103"}), ({"103", "102"})}, found)
    End Sub

    <Fact>
    Public Sub RestrictedCharactersAreNotSearched()
        Dim rows As String() = Nothing
        Dim messages As New List(Of String)
        OpenDialog(0, Sub(f)
                          ' "%" is restricted, so the search is refused and the grid keeps the
                          ' full list loaded on open.
                          Search(f, "50%")
                          rows = Listed(f)
                          Click(f, "btn_閉じる")
                      End Sub, messages)
        Assert.Equal({"条件に使用できない文字が含まれています" & vbCrLf & New cls_PelnotraCommonFunction().RestrictedMsg}, messages)
        Assert.Equal({"103", "102", "101"}, rows)
    End Sub

    <Fact>
    Public Sub RestrictedCharactersAreLikesOwn()
        Dim icf As New cls_PelnotraCommonFunction
        ' The four LIKE wildcard characters are rejected, while an apostrophe, spaces, "-", "."
        ' and "*" pass.
        Assert.All({"%", "_", "[", "]"}, Sub(c) Assert.False(icf.CheckStringRestricted("a" & c)))
        Assert.True(icf.CheckStringRestricted("O'Neil 商会 -.*"))
    End Sub

    <Fact>
    Public Sub SelectReturnsTheActiveRowsNumber()
        ' Button and F1 confirm the active row, the first listed, 103. The mouse case raises
        ' OnMouseDown then OnMouseDoubleClick at (100, 75), which lands on the row holding 102.
        Dim button As EstimateSerch = OpenDialog(0, Sub(f) Click(f, "btn_選択"))
        Dim key As EstimateSerch = OpenDialog(0, Sub(f) Press(f, Keys.F1))
        Dim mouse As EstimateSerch = OpenDialog(0, Sub(f)
                                                       Dim spread As Control = f.Controls.Find("spd_明細", True)(0)
                                                       Dim at As New MouseEventArgs(MouseButtons.Left, 2, 100, 75, 0)
                                                       For Each name As String In {"OnMouseDown", "OnMouseDoubleClick"}
                                                           GetType(Control).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(spread, {at})
                                                       Next
                                                   End Sub)
        Assert.Equal({True, True, True}, {button.確定, key.確定, mouse.確定})
        Assert.Equal({103L, 103L, 102L}, {button.見積No, key.見積No, mouse.見積No})
    End Sub

    <Fact>
    Public Sub SelectWithNoRowsKeepsTheDialogOpen()
        Dim open As Boolean
        Dim messages As New List(Of String)
        Dim dialog As EstimateSerch = OpenDialog(0, Sub(f)
                                                         Search(f, "該当なし")
                                                         Click(f, "btn_選択")
                                                         ' Visibility is read before the close click, showing
                                                         ' that the select attempt did not close the dialog.
                                                         open = f.Visible
                                                         Click(f, "btn_閉じる")
                                                     End Sub, messages)
        Assert.Equal({"見積の検索条件を入力して、見積データを検索してください"}, messages)
        Assert.True(open)
        Assert.False(dialog.確定)
    End Sub

    <Theory>
    <InlineData(Keys.None)>
    <InlineData(Keys.F12)>
    <InlineData(Keys.Escape)>
    Public Sub CloseReturnsNotConfirmed(ByVal key As Keys)
        Dim messages As New List(Of String)
        Dim dialog As EstimateSerch = OpenDialog(0, Sub(f)
                                                         ' A row is made active first, so the unconfirmed
                                                         ' result cannot come from having no row selected.
                                                         Grid(f).ActiveRowIndex = 2
                                                         If key = Keys.None Then Click(f, "btn_閉じる") Else Press(f, key)
                                                     End Sub, messages)
        Assert.Empty(messages)
        Assert.False(dialog.確定)
    End Sub

    <Fact>
    Public Sub UnreachableServerGivesMessagesAndNoData()
        Dim dialog As New EstimateSerch
        dialog.ConnectionString = UnreachableConnectionString()
        dialog.会社CD = 1
        Dim messages As List(Of String) = Run(AddressOf dialog.ShowDialog, Sub(f) Click(f, "btn_閉じる"))
        ' Only the text before the first "。" is compared; the three failures appear in this order.
        Assert.Equal({"会社情報の取得に失敗しました", "動作条件情報の取得に失敗しました", "データの取得に失敗しました"}, messages.Select(Function(m) m.Split("。"c)(0)))
        Assert.True(dialog.NoData)
        Assert.False(dialog.確定)
    End Sub

    <Fact>
    Public Sub NoDataWhenTheLastSearchFoundNothing()
        Dim dialog As EstimateSerch = OpenDialog(0, Sub(f)
                                                         ' NoData follows the last search, even though the
                                                         ' list loaded on open had rows.
                                                         Search(f, "該当なし")
                                                         Click(f, "btn_閉じる")
                                                     End Sub)
        Assert.True(dialog.NoData)
    End Sub

End Class
