Imports System.Drawing

''' <summary>
''' The rules under View and Options: the INI file, the settings kept in it, the language lookup
''' and the path and font conversions of cFunc.
''' </summary>
Public Class SettingsTests
    <Fact>
    Public Sub IniFileWritesReadsAndDeletesKeysAndSections()
        ' Writes an INI file with a leading comment line, a commented key ";B=2" and a value that
        ' is a single quote, so each of these cases is read back below.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "hc_ini_test.ini")
        File.WriteAllText(strFile, "; header" & vbLf & "[Main]" & vbLf & "A=1" & vbLf & ";B=2" & vbLf & "S='" & vbLf & "[Other]" & vbLf & "C=3" & vbLf)
        Try
            Dim ini As New IniFile(strFile)
            ini.Read(strFile)
            ' Section and key names are matched whatever their case: "main" and "a" find the
            ' section "Main" and the key "A".
            Assert.Equal("1", ini.ReadKey("main", "a", "x"))
            ' A commented key still yields its value, and GetKey reports it as commented on the
            ' next line.
            Assert.Equal("2", ini.ReadKey("Main", "B", "x"))
            Assert.True(ini.GetKey("Main", "B").Commented)
            ' A missing key and a missing section both give back the default passed as the third
            ' argument.
            Assert.Equal("x", ini.ReadKey("Main", "Z", "x"))
            Assert.Equal("x", ini.ReadKey("None", "A", "x"))
            ' A lone quote is no pair of quotes.
            Assert.Equal("'", ini.ReadKey("Main", "S", "x"))

            ' The value's leading and trailing spaces survive the save and the reread below.
            ini.WriteKey("Main", "A", " padded ")
            ini.WriteKey("Main", "Q", """quoted""")
            ini.WriteKey("New", "D", "4")
            ' After the save and reread, a key written with an empty value is absent rather than
            ' empty.
            ini.WriteKey("Main", "Empty", "")
            ini.DeleteKey("Main", "B")
            ini.DeleteSection("Other")
            ' The save keeps the "; header" line at the top of the file, which is checked once the
            ' sort test is done.
            ini.Save()

            Dim ini2 As New IniFile(strFile)
            ini2.Read(strFile)
            Assert.Equal(" padded ", ini2.ReadKey("Main", "A", "x"))
            Assert.Equal("""quoted""", ini2.ReadKey("Main", "Q", "x"))
            Assert.Equal("4", ini2.ReadKey("New", "D", "x"))
            Assert.Null(ini2.GetKey("Main", "B"))
            Assert.Null(ini2.GetKey("Main", "Empty"))
            ' The deleted section "Other" is gone, and "New" follows "Main" in the order the
            ' sections were added.
            Assert.Equal({"Main", "New"}, ini2.SectionNames)

            ' Numeric section names sort by value, whatever their size.
            ini2.WriteKey("20000000000", "K", "1")
            ini2.WriteKey("3", "K", "1")
            ini2.Sort(IniFile.SortOption.SortSectionNamesOnly, IniFile.SortOrder.Ascending)
            Assert.Equal({"3", "20000000000"}, ini2.SectionNames.Where(Function(s) IsNumeric(s)))
            ' The file may begin with a byte order mark, so it is trimmed before the header line
            ' is compared.
            Assert.StartsWith("; header", File.ReadAllText(strFile).TrimStart(ChrW(&HFEFF)))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsRoundTripThroughTheFile()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "hc_settings_test.ini")
        ' The file holds only ReplaceShortcutDelay=20, which reads back as 50; every other setting
        ' takes its default value.
        File.WriteAllText(strFile, "[S]" & vbLf & "ReplaceShortcutDelay=20" & vbLf)
        Try
            Dim s As New cysarex.Settings(strFile, "S")
            s.Read()
            Assert.Equal("50", s.ReplaceShortcutDelay)
            ' The default LastFile is Sample.ftdf in the program folder, and Hotkey1 defaults to
            ' "4|120".
            Assert.Equal(Folder & "Sample.ftdf", s.LastFile)
            Assert.Equal("4|120", s.Hotkey1)

            s.WordWrap = "0"
            s.SortedList = "1"
            s.MainFont = "Arial|9.75|1"
            ' A path under the program folder is saved with the prefix "AppDir:\" and expanded
            ' again when read, as the next two asserts show.
            s.LastFile = Folder & "Sub\Notes.ftdf"
            s.LanguageFile = "Test.lng"
            s.Hotkey2 = "2|65"
            s.SaveSearchList({"one", "two"})
            ' The recent files list keeps a path inside the program folder and one outside it, in
            ' the given order.
            s.SaveRecentFilesList(New List(Of String) From {Folder & "a.ftdf", "/tmp/b.ftdf"})
            ' The icons list keeps an empty entry in its place and is read back padded with empty
            ' entries to six.
            s.SaveIconsList(New List(Of String) From {"AppDir:\i1.ico", "", "c:\i3.ico"})
            s.Save()
            Assert.Contains("LastFile=AppDir:\Sub\Notes.ftdf", File.ReadAllLines(strFile))

            Dim s2 As New cysarex.Settings(strFile, "S")
            s2.Read()
            Assert.Equal("50", s2.ReplaceShortcutDelay)
            Assert.Equal("0", s2.WordWrap)
            Assert.Equal("1", s2.SortedList)
            Assert.Equal("Arial|9.75|1", s2.MainFont)
            Assert.Equal(Folder & "Sub\Notes.ftdf", s2.LastFile)
            Assert.Equal("Test.lng", s2.LanguageFile)
            Assert.Equal("2|65", s2.Hotkey2)
            Assert.Equal({"one", "two"}, s2.ReadSearchList())
            Assert.Equal({Folder & "a.ftdf", "/tmp/b.ftdf"}, s2.GetRecentFilesList())
            Assert.Equal({"AppDir:\i1.ico", "", "c:\i3.ico", "", "", ""}, s2.GetIcons())

            s2.SaveSearchList(New String() {})
            s2.SaveRecentFilesList(New List(Of String))
            s2.Save()
            ' s3 never calls Read, so the two empty lists below come only from ReadSearchList and
            ' GetRecentFilesList reading the saved file.
            Dim s3 As New cysarex.Settings(strFile, "S")
            Assert.Empty(s3.ReadSearchList())
            Assert.Empty(s3.GetRecentFilesList())
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub LanguageFileTranslatesAndFallsBack()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "hc_test.lng")
        ' Each line covers a case: a comment, an empty value, a quoted value, a value holding "=",
        ' a "\n" escape with "%s", and a key with a leading space.
        File.WriteAllLines(strFile, {"; comment", "1=&Datei", "5=", "7=""Quoted""", "9=a=b", "901=Zeile\nzwei %s", " 10=no"}, New System.Text.UTF8Encoding(True))
        Try
            Language.File = strFile
            Assert.Equal("&Datei", Language.GetText(1))
            ' An empty value in the file is returned as empty and does not fall back to the
            ' built-in text.
            Assert.Equal("", Language.GetText(5))
            Assert.Equal("Quoted", Language.GetText(7))
            ' Only the first "=" separates the id from the text.
            Assert.Equal("a=b", Language.GetText(9))
            ' "\n" becomes a line break, and ReplaceStringVariable fills "%s" with "x".
            Assert.Equal("Zeile" & vbNewLine & "zwei x", Language.ReplaceStringVariable(Language.GetText(901), "x"))
            ' " 10" does not match id 10 because of its leading space, so the built-in English
            ' text is returned.
            Assert.Equal("E&xit", Language.GetText(10))
            ' Ids that the file lacks fall back to the built-in texts; 305 gives "Title".
            Assert.Equal("Title", Language.GetText(305))
            Assert.Equal("", Language.GetText(99999))

            ' With a missing language file, all texts come from the built-in set.
            Language.File = strFile & ".missing"
            Assert.Equal("&File", Language.GetText(1))
            ' The values fill "%s" in order: "3" and "5" take the first two, and the third "%s"
            ' stays as it is.
            Assert.Equal("3 of 5 %s", Language.ReplaceStringVariable("%s of %s %s", {"3", "5"}))
            Assert.Equal("2 Items", Language.ReplaceNumericVariable(Language.GetText(322), "2"))
        Finally
            ' Resetting the language file lets later tests see the built-in texts, for example "2
            ' Items".
            Language.File = String.Empty
            File.Delete(strFile)
        End Try
    End Sub

    <Fact>
    Public Sub PathAndFontConversions()
        ' The "appdir:\" prefix is matched whatever its case and replaced by the program folder.
        Assert.Equal(Folder & "data\a.ftdf", cFunc.ConvertVariablePathToReal("appdir:\data\a.ftdf"))
        Environment.SetEnvironmentVariable("HC_TEST_DIR", "/tmp/hc dir")
        Assert.Equal("/tmp/hc dir\x.ftdf", cFunc.ConvertVariablePathToReal("%HC_TEST_DIR%\x.ftdf"))
        ' A variable that is not set stays in the path unchanged.
        Assert.Equal("%HC_NOT_SET%\x", cFunc.ConvertVariablePathToReal("%HC_NOT_SET%\x"))
        Assert.Equal("/other/a.ftdf", cFunc.ConvertVariablePathToReal("/other/a.ftdf"))

        ' The reverse conversion writes the prefix as "AppDir:\" and keeps the case of the rest of
        ' the path.
        Assert.Equal("AppDir:\Data\A.ftdf", cFunc.ConvertRealPathToVariable(Folder & "Data\A.ftdf"))
        Assert.Equal("/other/a.ftdf", cFunc.ConvertRealPathToVariable("/other/a.ftdf"))
        Assert.Equal(Folder & "Data\A.ftdf", cFunc.ConvertVariablePathToReal(cFunc.ConvertRealPathToVariable(Folder & "Data\A.ftdf")))

        Dim fnt As New Font(FontFamily.GenericSansSerif, 9.75F, FontStyle.Bold Or FontStyle.Italic)
        Dim strFont As String = cFunc.ConvertFontToString(fnt)
        ' The font string is name|size|style; here Bold (1) plus Italic (2) gives 3.
        Assert.Equal(fnt.Name & "|9.75|3", strFont)
        Dim fnt2 As Font = cFunc.ConvertStringToFont(strFont)
        Assert.Equal(fnt.Name, fnt2.Name)
        Assert.Equal(9.75F, fnt2.Size)
        Assert.Equal(FontStyle.Bold Or FontStyle.Italic, fnt2.Style)
        ' A size that does not parse, or that is negative, gives a font of 8 points.
        Assert.Equal(8.0F, cFunc.ConvertStringToFont(fnt.Name & "|x|0").Size)
        Assert.Equal(8.0F, cFunc.ConvertStringToFont(fnt.Name & "|-2|0").Size)
    End Sub
End Class
