Imports ixleza
Imports Xunit

Public Class TextsTests

    ' A form with its own tool tip component, as the designer makes it.
    Private Class fTexts
        Inherits Form
        ''' <summary>
        ''' Declared as the designer declares it; the test checks that LoadTexts sets tips on it.
        ''' </summary>
        Friend ToolTip1 As New ToolTip
    End Class

    ' A TEXTS table in two languages, as the local database holds it.
    Private Shared Function opentexts() As pelverex.cASQLData
        ' Each call gets its own database file in the temp folder.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "ixlezatexts" & Guid.NewGuid.ToString("N") & ".db")
        Dim db As New pelverex.cASQLData
        Assert.True(db.Open(path))
        ' The english column is read for language 0 and the czech column for language 1.
        db.RunOnce("CREATE TABLE TEXTS(class TEXT, id INTEGER, english TEXT, czech TEXT, PRIMARY KEY(class,id))")
        db.RunOnce("INSERT INTO TEXTS VALUES('fTexts', 1, 'Servers', 'Servery')")
        ' Pipe-separated values fill combo items and list columns, one part each.
        db.RunOnce("INSERT INTO TEXTS VALUES('fTexts', 2, 'Day|Week|Month', 'Den|Týden|Měsíc')")
        db.RunOnce("INSERT INTO TEXTS VALUES('fTexts', 3, 'Name|Size', 'Název|Velikost')")
        db.RunOnce("INSERT INTO TEXTS VALUES('fTexts', 4, 'Lock', 'Zamknout')")
        ' The common text with id 4 is the one LoadCommonTexts loads into noaccesstext.
        db.RunOnce("INSERT INTO TEXTS VALUES('common', 4, 'Access denied', 'Přístup odepřen')")
        Return db
    End Function

    <Fact>
    Public Sub GetTextReadsTheColumnOfTheLanguageInUse()
        Dim db = opentexts()
        ats.observerdata = db
        Try
            ats.atslocal.languageused = 0
            Assert.Equal("Servers", ats.GetText("fTexts", 1))
            ats.atslocal.languageused = 1
            Assert.Equal("Servery", ats.GetText("fTexts", 1))
            ats.LoadCommonTexts()
            Assert.Equal("Přístup odepřen", ats.noaccesstext)
            ' An id that is missing gives an empty string.
            Assert.Equal("", ats.GetText("fTexts", 99))
        Finally
            ' Resets the shared data source so later tests do not read this file.
            ats.observerdata = Nothing
            db.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LoadTextsAppliesTheTagsOfAFormsControls()
        Dim db = opentexts()
        ats.observerdata = db
        ats.atslocal.languageused = 1
        Try
            Using form As New fTexts With {.Name = "fTexts"}
                Dim panel As New Panel
                ' AccessibleDescription holds "kind|id". Putting the label inside a panel checks
                ' that nested controls are reached.
                Dim label As New Label With {.AccessibleDescription = "text|1"}
                Dim combo As New ComboBox With {.AccessibleDescription = "combo|2"}
                Dim list As New ListView With {.AccessibleDescription = "listview|3"}
                list.Columns.Add("a")
                list.Columns.Add("b")
                Dim button As New Button With {.AccessibleDescription = "tip|4", .Text = "x"}
                panel.Controls.Add(label)
                form.Controls.AddRange(New Control() {panel, combo, list, button})

                ats.LoadTexts(form)

                Assert.Equal("Servery", label.Text)
                Assert.Equal(New Object() {"Den", "Týden", "Měsíc"}, combo.Items.Cast(Of Object).ToArray())
                ' Column 1 takes the second part of text 3.
                Assert.Equal("Velikost", list.Columns(1).Text)
                Assert.Equal("x", button.Text)
                ' A tip tag leaves the button's text alone and sets only its tool tip.
                Assert.Equal("Zamknout", form.ToolTip1.GetToolTip(button))
            End Using
        Finally
            ats.observerdata = Nothing
            ' Restores English so the language does not carry over to later tests.
            ats.atslocal.languageused = 0
            db.Close()
        End Try
    End Sub

End Class
