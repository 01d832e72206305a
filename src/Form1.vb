Public Class Form1
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' 変換対象のCSVのファイルを選択する
        Dim OpenFileDialog1 As OpenFileDialog = New OpenFileDialog()
        OpenFileDialog1.FileName = ""
        ' The dialog opens in the Downloads folder under the user's profile, and only .csv files
        ' are listed.
        OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Downloads\"
        OpenFileDialog1.Filter = "CSVファイル(*.csv)|*.csv"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.Title = "Webメールの住所録のCSVのファイルを選択してください"
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.CheckPathExists = True
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ' The chosen path is only stored in the text box; Button3_Click reads it from there,
            ' so a path typed in by hand works as well.
            InFile.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' The checks stop early with a message when the path is empty or no file exists there, so
        ' the readers below never get a missing path.
        If String.IsNullOrEmpty(InFile.Text) Then
            MessageBox.Show("読み込みファイルが指定されていません。")
            Exit Sub
        ElseIf System.IO.File.Exists(InFile.Text) = False Then
            MessageBox.Show("読み込みファイルが存在していません。")
            Exit Sub
        End If

        Try
            ' This reader is opened and closed at once as a probe: if the file cannot be opened,
            ' for example because another program holds it, the user sees a message instead of an
            ' exception from the real read.
            Dim stIn As New System.IO.StreamReader(InFile.Text,
System.Text.Encoding.GetEncoding("shift_jis"))
            stIn.Close()
        Catch ex As Exception
            MessageBox.Show("読み込みファイルが開かれています。")
            Exit Sub
        End Try

        Dim sr As New System.IO.StreamReader(InFile.Text,
System.Text.Encoding.GetEncoding("shift_jis"))
        Dim whole As String = sr.ReadToEnd()                             ' ファイル全体を読み込む
        ' CRLF is changed to LF before splitting, so the line endings are handled the same way
        ' either way. line(0) is the input header, and a trailing newline leaves an empty last
        ' element.
        Dim line As String() = whole.Replace(vbCrLf, vbLf).Split(New Char() {vbLf})            ' 改行で分割する
        Dim i As Integer
        sr.Close()
        ' One element means the text has no line break, so at most a header is present.
        If line.Length = 1 Then
            MessageBox.Show("読み込みファイルにデータが１件もありません。")
            Exit Sub
        End If

        ' The output file goes next to the input with "_out" added to its name, for example
        ' C:\a\book.csv becomes C:\a\book_out.csv. Because the writer below is opened with append
        ' set to False, an existing file of that name is overwritten.
        Dim OutFile As String = System.IO.Path.GetDirectoryName(InFile.Text) + "\" + System.IO.Path.GetFileNameWithoutExtension(InFile.Text) + "_out.csv"
        Dim head As String = """肩書き"",""名"",""ミドル ネーム"",""姓"",""敬称"",""会社名"",""部署"",""役職"",""番地 (会社)"",""住所 2 (会社)"",""住所 3 (会社)"",""市町村 (会社)"",""都道府県 (会社)"",""郵便番号 (会社)"",""国 (会社)/地域"",""番地 (自宅)"",""住所 2 (自宅)"",""住所 3 (自宅)"",""市町村 (自宅)"",""都道府県 (自宅)"",""郵便番号 (自宅)"",""国 (自宅)/地域"",""番地 (その他)"",""住所 2 (その他)"",""住所 3 (その他)"",""市町村 (その他)"",""都道府県 (その他)"",""郵便番号 (その他)"",""国 (その他)/地域"",""秘書の電話"",""会社 FAX"",""会社電話"",""会社電話 2"",""コールバック"",""自動車電話"",""会社代表電話"",""自宅 FAX"",""自宅電話"",""自宅電話 2"",""ISDN"",""携帯電話"",""その他の FAX"",""その他の電話"",""ポケットベル"",""通常の電話"",""無線電話"",""TTY/TDD"",""テレックス"",""ID 番号"",""Web ページ"",""アカウント"",""イニシャル"",""インターネット空き時間情報"",""キーワード"",""その他住所私書箱"",""ディレクトリ サーバー"",""プライベート"",""マネージャー"",""メモ"",""ユーザー 1"",""ユーザー 2"",""ユーザー 3"",""ユーザー 4"",""会社 ID"",""会社住所私書箱"",""会社名フリガナ"",""記念日"",""経費情報"",""言語"",""参照事項"",""子供"",""支払い条件"",""事業所"",""自宅住所私書箱"",""趣味"",""場所"",""職業"",""姓フリガナ"",""性別"",""誕生日"",""電子メール アドレス"",""電子メールの種類"",""電子メール表示名"",""電子メール 2 アドレス"",""電子メール 2 の種類"",""電子メール 2 表示名"",""電子メール 3 アドレス"",""電子メール 3 の種類"",""電子メール 3 表示名"",""配偶者"",""秘書の氏名"",""秘密度"",""分類"",""名前フリガナ"",""優先度"""

        Dim sw As New System.IO.StreamWriter(OutFile, False, System.Text.Encoding.GetEncoding("shift_jis"))
        sw.WriteLine(head)

        Dim position As Integer
        Dim unquoted As String
        Dim inQuote As Boolean
        Dim data As String()

        unquoted = ""
        inQuote = False
        ' Rows start at 1 to skip the input header. The first empty line ends the conversion, and
        ' this also drops the empty element left by a trailing newline.
        For i = 1 To line.Length - 1
            If String.IsNullOrEmpty(line(i)) = True Then
                Exit For
            End If
            unquoted = ""
            inQuote = False
            ' Each character is scanned: a quote toggles inQuote and is dropped, and a comma
            ' inside quotes becomes the placeholder "$%&". The Split below then breaks only at
            ' field separators. For example, a,"b,c",d becomes a,b$%&c,d, which splits into three
            ' fields.
            For position = 1 To line(i).Length
                If inQuote = False Then
                    If line(i).Substring(position - 1, 1) = ControlChars.Quote Then
                        inQuote = True
                    Else
                        unquoted = unquoted + line(i).Substring(position - 1, 1)
                    End If
                ElseIf inQuote = True Then
                    If line(i).Substring(position - 1, 1) = ControlChars.Quote Then
                        inQuote = False
                    ElseIf line(i).Substring(position - 1, 1) = "," Then
                        unquoted = unquoted + "$%&"
                    Else
                        unquoted = unquoted + line(i).Substring(position - 1, 1)
                    End If
                End If
            Next
            data = unquoted.Split(New Char() {","})
            If data.Length < 14 Then
                ' Elements added by ReDim are Nothing, and Nothing concatenates as an empty
                ' string.
                ReDim Preserve data(13)
            End If

            ' A row with fewer than 14 fields gets empty ones up to data(13). Values are placed by
            ' column position in head, so both must change together.
            Dim str As String = """""," + """""," + """""," + """" + data(1) + """" + ",," + """" + data(2) + """" + "," + """" + data(3) + """" + "," + """" + data(4) + """" + ",," + """" + data(10) + """" + ",,,,,,," + """" + data(9) + """" + ",,,,,,,,,,,,,," + """" + data(8) + """" + "," + """" + data(7) + """" + ",,,,,," + """" + data(5) + """" + ",,," + """" + data(6) + """" + ",,,,,,,,,," + """" + """," + """" + """,," + """" + """,,,,," + """" + data(12) + """" + ",,,,,,," + """" + """," + """" + "00/0/0" + """" + ",," + """" + """," + ",,,,,," + """" + """" + ",""職業"",,""指定なし"","
            ' data(11) and data(0) fill the two columns before the "SMTP" type. data(1) followed
            ' by data(0) in parentheses forms the next value, so data(1)=Ann and data(0)=a@b give
            ' Ann(a@b).
            str = str + """" + data(11) + """" + "," + """" + data(0) + """" + ",""SMTP"",""" + data(1) + "(" + data(0) + ")""" + ",,,,,,,,,""標準""" + ",,""" + data(13) + """" + ",""標準"""
            ' The placeholder is turned back into commas only after every field is placed. The
            ' restored commas now sit inside quoted output values.
            str = str.Replace("$%&", ",")
            sw.WriteLine(str)
        Next

        ' Closing the writer flushes the converted rows to disk before the message reports
        ' completion.
        sw.Close()
        MessageBox.Show("変換が終了しました。")
    End Sub
End Class
