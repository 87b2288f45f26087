''' <summary>
''' Opens the plant species grid on the ks.xml that ships with the program, checks its cell
''' validation, adds species and saves. The file's text is copied first and written back in Finally,
''' so a failing run still leaves the next run with the original two species.
''' </summary>
Public Class PlantSpeciesTests
    <Fact>
    Public Sub TheGridLoadsChecksCellsAddsASpeciesAndSavesKsXml()
        Dim ksFile As String = ProgramFolder.FilePath("ks.xml")
        Dim shipped As String = File.ReadAllText(ksFile)
        Try
            Dim form As New frmPlantSpecies()
            form.Show()
            ' The grid's placeholder row for new entries is left out of the count.
            Assert.Equal(2, form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Count(Function(r) Not r.IsNewRow))
            Assert.Equal("0.80", CStr(form.DataGridView1.Rows(0).Cells(1).Value))

            Using boxes As New MessageBoxes()
                Assert.False(Validates(form, "0.75"))
                Assert.True(Validates(form, "0.7"))
                Assert.True(Validates(form, "10.00"))
                Assert.True(Validates(form, "x.yz"))
                ' Only three boxes appear for four values, so "0.75" passes quietly; "0.7" fails
                ' on decimal places, "10.00" on range and "x.yz" as not a number. The caption and
                ' ": " are cut off before comparing.
                Assert.Equal({"No Two Decimal places", "Value out of range (0.00 to 9.99)", "Give decimal value"},
                             boxes.Seen.Select(Function(s) s.Substring(s.IndexOf(": ") + 2)).ToArray())

                ' An edit not yet saved, ended by moving to the next row, stays through adding a species.
                form.DataGridView1.Rows(0).Cells(1).Value = "0.75"
                form.DataGridView1.CurrentCell = form.DataGridView1.Rows(1).Cells(1)
                form.tbPlantSpieces.Text = "Cool Season Grass"
                ' The button is found by name through the whole control tree.
                ProgramFolder.ClickOn(form.Controls.Find("btnAddNew", True)(0))
                form.tbPlantSpieces.Text = "Shrubs"
                ProgramFolder.ClickOn(form.Controls.Find("btnAddNew", True)(0))
                ProgramFolder.ClickOn(form.btnSave)
                ' Adding "Cool Season Grass" a second time gives the fourth box; only "Shrubs" is
                ' appended.
                Assert.Contains("already in use", boxes.Seen(3))
                Assert.Contains("File updated!", boxes.All)
            End Using
            form.Close()

            Dim saved As New DataSet()
            saved.ReadXml(ksFile)
            Assert.Equal({"Cool Season Grass", "Warm Season Grass", "Shrubs"}, saved.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
            ' The unsaved "0.75" edit survives the adds and the save, and the new species holds
            ' "0.5" in column 12.
            Assert.Equal({"0.75", "0.5"}, {CStr(saved.Tables(0).Rows(0)(1)), CStr(saved.Tables(0).Rows(2)(12))})
        Finally
            File.WriteAllText(ksFile, shipped)
        End Try
    End Sub

    ''' <summary>Raises the grid's CellValidating for a monthly cell; True when the value is refused.</summary>
    Private Shared Function Validates(ByVal form As frmPlantSpecies, ByVal value As String) As Boolean
        ' The event args have no public constructor, so reflection builds them for column 1, row 0
        ' with the value to check.
        Dim args = CType(Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Object() {1, 0, value}, Nothing), DataGridViewCellValidatingEventArgs)
        GetType(DataGridView).GetMethod("OnCellValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form.DataGridView1, {args})
        Return args.Cancel
    End Function
End Class
