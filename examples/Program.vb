' A calling program: reads the company, opens the quote search and prints its result.
' Usage: mono Example.exe "<connection string>" <会社CD> [<Sort>]
Module Program

    <STAThread>
    Sub Main(ByVal args() As String)
        Dim company As New cls_Company
        company.ConectionString = args(0)
        If company.READ(CInt(args(1))) Then
            Console.WriteLine("会社: " & company.会社名 & "  年度: " & company.Get_年度())
        End If

        Dim dialog As New EstimateSerch
        dialog.ConnectionString = args(0)
        dialog.会社CD = CInt(args(1))
        dialog.Sort = If(args.Length > 2, CInt(args(2)), 0)
        dialog.ShowDialog()
        Console.WriteLine("確定: " & dialog.確定 & "  見積No: " & dialog.見積No & "  NoData: " & dialog.NoData)
    End Sub

End Module
