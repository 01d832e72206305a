' Drives Form1 as a user would: its buttons are pressed, and a timer answers the modal window
' (file dialog or message box) that a press opens.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' Fixtures are written and the converted output is read back in Shift_JIS, so the test and
    ''' Form1 must agree on this encoding.
    ''' </summary>
    Private Shared ReadOnly ShiftJis As Encoding = Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own empty temporary
    ''' folder, which Dispose deletes along with all of its contents.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(folder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub

    ' Presses the button and hands the first window it opens to answer, which must close it.
    Private Shared Function Press(form As Form, button As String, answer As Func(Of Form, String)) As String
        Dim result As String = Nothing
        ' A WinForms timer ticks only while a message loop runs. The modal loop opened inside
        ' PerformClick runs one, so the handler fires while the click is still blocked.
        Dim timer As New Timer() With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' Any open form other than the one under test is taken to be
                                   ' the modal window the press opened.
                                   For Each window As Form In Application.OpenForms
                                       If window IsNot form Then
                                           ' Stopping first keeps later ticks from running answer
                                           ' again while it is still working or after the window
                                           ' closes.
                                           timer.Stop()
                                           Try
                                               result = answer(window)
                                           Finally
                                               ' Closing a window that answer left open ends the
                                               ' modal loop, so PerformClick returns even if answer
                                               ' throws.
                                               If window.Visible Then window.Close()
                                           End Try
                                           Exit For
                                       End If
                                   Next
                               End Sub
        timer.Start()
        ' If the press opens no window, PerformClick returns at once and Press returns Nothing.
        CType(form.Controls(button), Button).PerformClick()
        timer.Dispose()
        Return result
    End Function

    ' What a message box says; the box is closed by Press.
    Private Shared Function MessageOf(box As Form) As String
        ' This reads a non-public field by reflection. If the box's type lacks "msgbox_text",
        ' GetField returns Nothing and GetValue throws.
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    Private Shared Function Convert(form As Form, inFile As String) As String
        form.Controls("InFile").Text = inFile
        ' Button3 starts the conversion of the path in InFile, and each outcome is reported in a
        ' message box.
        Return Press(form, "Button3", AddressOf MessageOf)
    End Function

    <Fact>
    Public Sub StartOpensForm1()
        Dim opened As Form = Nothing
        Dim timer As New Timer() With {.Interval = 100}
        ' The application's entry point blocks in its message loop until the form closes, so the
        ' timer closes the first form that appears.
        AddHandler timer.Tick, Sub()
                                   If Application.OpenForms.Count > 0 Then
                                       timer.Stop()
                                       opened = Application.OpenForms(0)
                                       opened.Close()
                                   End If
                               End Sub
        timer.Start()
        ' Main is passed an empty argument array.
        GetType(WindowsApplication1.Form1).Assembly.EntryPoint.Invoke(Nothing, New Object() {New String() {}})
        timer.Dispose()
        Assert.IsType(Of WindowsApplication1.Form1)(opened)
        Assert.Equal("Webメール住所録からoutlook住所録への変換", opened.Text)
    End Sub

    <Fact>
    Public Sub BrowsePutsChosenFileInInFile()
        Dim csv As String = Path.Combine(folder, "book.csv")
        File.WriteAllText(csv, "")
        Using form As New WindowsApplication1.Form1()
            form.Show()
            Press(form, "Button2", Function(dialog)
                                       ' In the file dialog, the editable (DropDown) combo box is
                                       ' the file-name field; the path is typed there and
                                       ' accepted.
                                       dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = csv
                                       CType(dialog.AcceptButton, Button).PerformClick()
                                       Return Nothing
                                   End Function)
            Assert.Equal(csv, form.Controls("InFile").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertWritesOutlookCsvBesideInput()
        Dim csv As String = Path.Combine(folder, "book.csv")
        ' The data has a header, one full row of 14 fields including a quoted company name that
        ' contains a comma, and a short row of 3 fields.
        File.WriteAllText(csv, "mail,name,company,dept,title,home,mobile,work,fax,homeaddr,workaddr,birthday,memo,kana" & vbCrLf &
                          "taro@example.jp,山田 太郎,""株式会社,山田"",営業,課長,03-1,090-1,03-2,03-3,東京都,大阪府,1980/1/2,友人,やまだ" & vbCrLf &
                          "hana@example.jp,佐藤 花子,佐藤商店" & vbCrLf, ShiftJis)
        Dim message As String
        Using form As New WindowsApplication1.Form1()
            form.Show()
            message = Convert(form, csv)
        End Using
        Assert.Equal("変換が終了しました。", message)

        Dim rows As New List(Of String())
        ' The output takes the input's base name plus "_out.csv" and is written to the same
        ' folder.
        Using parser As New TextFieldParser(Path.Combine(folder, "book_out.csv"), ShiftJis)
            parser.SetDelimiters(",")
            ' Leaving whitespace untouched keeps the space inside "山田 太郎" for the comparison.
            parser.TrimWhiteSpace = False
            While Not parser.EndOfData
                rows.Add(parser.ReadFields())
            End While
        End Using
        Assert.Equal(3, rows.Count)
        ' Every row, the short one included, must come out with all 95 Outlook columns.
        Assert.All(rows, Sub(row) Assert.Equal(95, row.Length))
        Dim head As String() = rows(0)
        Dim taro As String() = rows(1)
        Assert.Equal("山田 太郎", taro(Array.IndexOf(head, "姓")))
        Assert.Equal("株式会社,山田", taro(Array.IndexOf(head, "会社名")))
        Assert.Equal("090-1", taro(Array.IndexOf(head, "携帯電話")))
        Assert.Equal("taro@example.jp", taro(Array.IndexOf(head, "電子メール アドレス")))
        Assert.Equal("山田 太郎(taro@example.jp)", taro(Array.IndexOf(head, "電子メール表示名")))
        Assert.Equal("やまだ", taro(Array.IndexOf(head, "名前フリガナ")))
        Assert.Equal("hana@example.jp", rows(2)(Array.IndexOf(head, "電子メール アドレス")))
    End Sub

    <Fact>
    Public Sub ConvertRefusesWhatItCannotRead()
        Dim held As String = Path.Combine(folder, "held.csv")
        ' This file uses LF line endings. It is then held open with FileShare.None, so Form1
        ' cannot open it.
        File.WriteAllText(held, "mail,name" & vbLf & "a,b,c,d,e,f,g,h,i,j,k,l,m,n" & vbLf, ShiftJis)
        Dim noLineFeed As String = Path.Combine(folder, "nolf.csv")
        ' Without a line feed, the file counts as having no data rows.
        File.WriteAllText(noLineFeed, "mail,name,company", ShiftJis)
        Using form As New WindowsApplication1.Form1(), lock As New FileStream(held, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            form.Show()
            ' The cases run in order: empty path, missing file, locked file, then no data.
            Assert.Equal("読み込みファイルが指定されていません。", Convert(form, ""))
            Assert.Equal("読み込みファイルが存在していません。", Convert(form, Path.Combine(folder, "none.csv")))
            Assert.Equal("読み込みファイルが開かれています。", Convert(form, held))
            Assert.Equal("読み込みファイルにデータが１件もありません。", Convert(form, noLineFeed))
        End Using
        ' No refused input may leave an output file behind.
        Assert.Empty(Directory.GetFiles(folder, "*_out.csv"))
    End Sub
End Class
