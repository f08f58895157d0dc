''' <summary>
''' Checks first name gender guessing from a loaded name list, and the import that appends names
''' from another CSV into a target list. The first test loads a list that mixes a comma layout with
''' a count column, a semicolon layout, a conflicting duplicate, a line without any separator and a
''' name without a gender. The second test checks the target file's exact lines and the import's
''' counts.
''' </summary>
Public Class GenderTests

    <Fact>
    Public Sub First_name_list_loads_both_layouts_and_guesses_by_name_parts()
        Using form = StartMainWindow()
            Dim list = Path.Combine(NewTempFolder(), "namen.csv")
            File.WriteAllLines(list, {"vorname,anzahl,geschlecht", "Maria,12,f", "Lena,3,w", "Kai;M", "Kai;W", "ohne Trenner", "Bo;M", "Eva,1"})
            Settings.firstname_gender_csv = list

            genderdetection.LoadFirstNameGenderMap()

            ' The title "Dr." and the surname are passed over, and "Maria" decides the guess.
            Assert.Equal("W", genderdetection.GuessGenderFromFirstName("Dr. Maria Huber"))
            ' For a hyphenated name, a part ("Lena") is enough.
            Assert.Equal("W", genderdetection.GuessGenderFromFirstName("Anna-Lena"))
            ' Lookup ignores case. "Kai" is listed first as M and then as W, and the guess is M.
            Assert.Equal("M", genderdetection.GuessGenderFromFirstName("kai"))
            Assert.Equal("", genderdetection.GuessGenderFromFirstName("Bo"))
            Assert.Equal("", genderdetection.GuessGenderFromFirstName("Eva"))
            Assert.Contains("Geladene Einträge: 5", genderdetection.GetFirstNameGenderMapStatusText())
        End Using
    End Sub

    <Fact>
    Public Sub Import_appends_new_names_in_the_layout_of_the_target_list()
        Dim folder = NewTempFolder()
        Dim target = Path.Combine(folder, "ziel.csv")
        File.WriteAllText(target, "vorname,anzahl,geschlecht" & vbLf & "Anna,5,w")
        Dim source = Path.Combine(folder, "quelle.csv")
        File.WriteAllLines(source, {"Kontakt,Anrede", "ANNA,Frau", "Jörg Peter,Herr", "Sam,, m", "Kim,Divers", "Jörg,Herr", "Ute,""Frau"})

        Dim result = GenderImportHelper.ImportGenderDataIntoCurrentList(target, source)

        ' New names are appended in the target's own comma layout, with count 0 and a lower-case
        ' letter. "ANNA" and the second "Jörg" count as already present, and from "Jörg Peter"
        ' only the first part is kept.
        Assert.Equal({"vorname,anzahl,geschlecht", "Anna,5,w", "Jörg,0,m", "Sam,0,m"}, File.ReadAllLines(target))
        Assert.Equal((2, 2, 1), (result.ImportedCount, result.SkippedExistingCount, result.SkippedMalformedLines))
    End Sub

End Class
