Imports System.IO
Imports System.Xml
Imports System.Reflection

''' <summary>
''' Column 0 holds the species name and stays read-only; columns 1 to 12 hold the monthly values
''' edited in the grid.
''' </summary>
Public Class frmPlantSpecies
    '    The plant species file ("ks.xml") is stored in the directory from which
    '    the executable is run.
    '    The DataGridView offers a display of the data in "ks.xml" and lets the user
    '    edit the monthly values and add new plant species.

    Private Sub frmPlantSpecies_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim myPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        If File.Exists(myPath & "\ks.xml") Then

            ' Set a variable to the ks.xml file path.
            Using ksFile As XmlReader = XmlReader.Create(myPath & "\ks.xml", New XmlReaderSettings())
                ' Create a new DataSet.
                Dim ksSet As New DataSet()

                ' Read the file into the DataSet.
                ksSet.ReadXml(ksFile)

                ' Set Datagrid view source
                DataGridView1.DataSource = ksSet

                ' Set the DataGridView DataSource to the ks.xml DataTable.
                DataGridView1.DataSource = ksSet.Tables(0)

                'Resize datagridview columns
                DataGridView1.Columns(0).Width = 170

                ' Assumes ks.xml yields at least 13 columns, the name plus twelve months; fewer makes
                ' this index throw.
                For index As Integer = 1 To 12
                    DataGridView1.Columns(index).Width = 45
                Next index
                ' read only cells
                DataGridView1.Columns(0).ReadOnly = True

            ' Clean up the XmlReader.
            End Using
        Else

            MsgBox("No file found")

        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try


            Dim mSystemDataPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

            ' The xml file is stored in the same directory as the compiled application

            ' Works only while DataSource is the DataTable set by Load or Add New; anything else
            ' fails into the Catch.
            Dim dt As DataTable = DataGridView1.DataSource
            ' Overwrites ks.xml with every row now in the grid, including species added but not
            ' yet saved.
            dt.WriteXml(mSystemDataPath & "\" & "ks.xml")
            MsgBox("File updated!")

            DataGridView1.Refresh()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error writing ks.xml file")
            Main1.WriteLogFile(" ERROR: " & ex.Message)
        End Try

    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If (e.ColumnIndex = 0) Then
            ' skip column 0 (species name)
            Return
        End If
        Dim mStr As String = e.FormattedValue.ToString
        ' A fractional part must have exactly two digits: "1.50" and "1" pass, "1.5" is rejected.
        If ((mStr.Split(".").Length) > 1) Then
            If (mStr.Split(".")(1).Length <> 2) Then
                MessageBox.Show("No Two Decimal places")
                e.Cancel = True
                Return
            End If
        End If

        Dim newDbl As Double = 0.0
        If (Not Double.TryParse(mStr, newDbl)) Then
            MessageBox.Show("Give decimal value")
            e.Cancel = True
            Return
        End If

        ' Inclusive bounds, so 0.00 and 9.99 are both accepted.
        If (newDbl < 0 Or 9.99 < newDbl) Then
            MessageBox.Show("Value out of range (0.00 to 9.99)")
            e.Cancel = True
            Return
        End If
    End Sub

    Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddNew.Click
        Dim myPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

        ' Starts from a copy of the grid's rows, so edits not yet saved are kept when the grid is
        ' rebound below.
        If File.Exists(myPath & "\ks.xml") Then

            Dim ksSet As DataSet = CType(DataGridView1.DataSource, DataTable).DataSet.Copy()
            Dim myDataTable As DataTable = ksSet.Tables(0)

            Dim speciesName As String = Me.tbPlantSpieces.Text()
            If speciesName.Trim() = "" Then
                MsgBox("Please type a name for the new Plant Species.")
                Return
            End If
            Dim speciesCount As Integer = ksSet.Tables(0).Rows.Count
            For index As Integer = 0 To speciesCount - 1
                ' Exact match against column 0 of each row.
                If speciesName = ksSet.Tables(0).Rows(index).Item(0) Then
                    MsgBox("Your currently selected Plant Species is already in use." & vbNewLine & vbNewLine & "Please pick a different name.")
                    ksSet.Clear()
                    myDataTable.Clear()
                    Return
                End If
            Next index

            ' new row
            myDataTable.Rows.Add(tbPlantSpieces.Text(), 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5, 0.5)
            ' The new row starts at 0.5 for all twelve months and reaches ks.xml only through
            ' Save.
            DataGridView1.DataSource = myDataTable

            DataGridView1.Refresh()
            MsgBox("You have to edit the monthly data for this new plant species." & vbNewLine & vbNewLine & "Then click save when finished.")
            Main1.WriteLogFile(" ERROR: ")

        Else

            MsgBox("No file found")

        End If
    End Sub


End Class
