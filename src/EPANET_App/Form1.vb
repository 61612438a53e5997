' Reads a binary network result file, shows its header figures on the form and copies node, link
' and pump results into an .mdb database over ODBC. Opening a result file runs one chain: the menu
' click, then ReadFile on the shared reader, then UpdateEPANETHeaderData, then WriteDataToDB.
' WriteDataToDB asks for a database if none is chosen, clears the three result tables and then
' calls the node, link and pump writers in that order. The form keeps one connection, one reader
' and one progress dialog as shared state. The writers add to the dialog's counters, so
' NrOfElementsTotal must be set before they run.
Imports System.Data.Odbc

Namespace EPANET_App
Public Class Form1

    ''' <summary>
    ''' The open dialog's filter in the form description|pattern, so only .res files are listed.
    ''' </summary>
    Private Const EPANETResultFileNames As String = "EPANET 2.0 Binärdateien (*.res)|*.res"
    ''' <summary>
    ''' Used as the dialog's initial file name, so the name box starts out showing the wildcard.
    ''' </summary>
    Private Const EPANETDefaultExt As String = "*.res"

    ''' <summary>
    ''' One connection serves every write. WriteDataToDB sets its connection string each time it
    ''' opens it, so a newly picked database takes effect on the next write.
    ''' </summary>
    Public ODBCConn As New OdbcConnection

    ''' <summary>
    ''' An empty string means no file has been chosen yet.
    ''' </summary>
    Public CurrentRESFileName As String
    ''' <summary>
    ''' An empty string means no database has been chosen. WriteDataToDB and UpdateMUDBData test for
    ''' "" rather than Nothing.
    ''' </summary>
    Public CurrentMUDBFileName As String

    ''' <summary>
    ''' One dialog is shared by all three writers. NrOfElementsDone keeps counting across the node,
    ''' link and pump passes, so the overall bar only fills once at the end.
    ''' </summary>
    Public ProgressDialog As New _ProgressDialog
    ''' <summary>
    ''' Holds the last file read. Its Results and FileName feed both the header labels and the
    ''' database writes.
    ''' </summary>
    Public EPANET_Reader As New _EPANETReaderClass

    ''' <summary>
    ''' Shows the disclaimer with OK and Cancel, where Cancel asks the form to close. The paths are
    ''' then reset to "", and the database labels fall back to their placeholders.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim DisclaimerText As String
        Dim tmpResult As MsgBoxResult
        DisclaimerText = "HINWEIS:" & vbNewLine & _
                         "Diese Software wurde vom Autor, Max Muster, für private Zwecke entwickelt. Das Programm steht der Öffentlichkeit unentgeltlich zur Verfügung, jegliche Art des kommerziellen (kostenpflichtigen) Vertriebs ist seitens des Autors ausdrücklich untersagt!" & vbNewLine & _
                         "Es wird darauf hingewiesen, dass trotz intensiver Tests in der Entwicklung Fehler auftreten können. Sämtliche durch den EPANET-Interpreter verarbeiteten Ergebnisse sind durch den Anwender auf ihre Gültigkeit hin zu prüfen! Sollte im Zuge der Anwendung ein Fehler auftreten, so bitte ich um kurze Mitteilung inkl. Fehlerbeschreibung."
        DisclaimerText = DisclaimerText & vbNewLine & vbNewLine & _
                         "GARANTIE- UND HAFTUNGSAUSSCHLUSS:" & vbNewLine & _
                         "DER AUTOR ÜBERNIMMT KEINERLEI GEWÄHR FÜR DIE KORREKTHEIT ODER QUALITÄT DER SOFTWARE." & vbNewLine
        DisclaimerText = DisclaimerText & _
                         "DER AUTOR IST UNTER KEINEN UMSTÄNDEN FÜR SCHÄDEN HAFTBAR ZU MACHEN, DIE SICH AUS DER NUTZUNG DER VORLIEGENDEN SOFTWARE ERGEBEN KÖNNEN, UNGEACHTET DER SCHADENSURSACHE ODER DER GRUNDLAGE DES HAFTUNGSANSPRUCHS. DIES SCHLIESST DEN VERLUST VON GESCHÄFTSGEWINNEN, DIE UNTERBRECHUNG DER GESCHÄFTLICHEN ABLÄUFE, DEN VERLUST VON DATEN, SOWIE ALLE ÜBRIGEN MATERIELLEN, KOMMERZIELLEN UND IDEELLEN VERLUSTE UND DEREN FOLGESCHÄDEN EIN. DESWEITEREN IST DER AUTOR NICHT FÜR DURCH EINE DRITTE PARTEI ERHOBENE RECHTSANSPRÜCHE HAFTBAR ZU MACHEN." & vbNewLine & vbNewLine & _
                         "Wenn Sie mit den oben genannten Nutzungsbedingungen nicht einverstanden sind, so schliessen Sie das Programm bitte durch Klicken der Schaltfläche ""Abbrechen"""
        ' The style values are bit flags, so adding them combines an OK/Cancel box with the
        ' information icon.
        tmpResult = MsgBox(DisclaimerText, MsgBoxStyle.OkCancel + MsgBoxStyle.Information, "DISCLAIMER / HAFTUNGSAUSSCHLUSS")

        Select Case tmpResult
            Case MsgBoxResult.Cancel
                Me.Close()
            Case MsgBoxResult.Ok
        End Select

        CurrentRESFileName = ""

        CurrentMUDBFileName = ""
        UpdateMUDBData()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes the connection only if it is still open. WriteDataToDB closes it in its Finally
        ' block, so it is normally closed already by this point.
        If ODBCConn.State = ConnectionState.Open Then
            ODBCConn.Close()
        End If
    End Sub

    ''' <summary>
    ''' Precondition: the reader has already read a file, because its header counts and arrays are
    ''' used directly.
    ''' </summary>
    Private Sub WriteDataToDB(ByRef WhichEPANETReader As _EPANETReaderClass)
        Dim tmpDBCmd As OdbcCommand
        Dim tmpResult As MsgBoxResult

        ' Prompts for a database if none is chosen. If that dialog is cancelled, the path stays
        ' empty and control falls through to the warning in the Else branch.
        If CurrentMUDBFileName = "" Then
            ShowOpenMUDB_Dialog()
        End If

        If CurrentMUDBFileName <> "" Then
            ODBCConn.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & CurrentMUDBFileName & ";"
            ODBCConn.Open()
            ' Try/Finally hides the progress dialog and closes the connection even if a delete or
            ' insert throws. The exception still reaches the caller.
            Try
                With WhichEPANETReader
                    ' Pumps are also links, so they are counted twice, matching the three passes.
                    ' For example, 10 nodes, 12 links and 2 pumps give 24, and the overall bar
                    ' reaches 100 on the last pump row.
                    ProgressDialog.NrOfElementsTotal = .Results.Prolog.Header.NrOfLinks + .Results.Prolog.Header.NrOfNodes + .Results.Prolog.Header.NrOfPumps
                    ProgressDialog.pb_CurrentElement.Value = 0
                    ProgressDialog.pb_TotalProgress.Value = 0
                    ' Only Yes deletes and rewrites the tables. Any other answer leaves the data
                    ' untouched but still refreshes the database labels.
                    tmpResult = MsgBox("Sollen die Daten in die Datenbank eingetragen werden?" & vbNewLine & "Achtung: Die vorhandenen Ergebnisdaten in der Datenbank werden gelöscht, falls Sie ""JA"" wählen!", vbYesNo + vbQuestion)

                    Select Case tmpResult
                        Case vbYes
                            ProgressDialog.Show()
                            ' Forces a repaint now, because the loops that follow run on the UI
                            ' thread and block normal painting.
                            ProgressDialog.Label1.Update()
                            ProgressDialog.NrOfElementsDone = 0

                            ''' Zuerst die Daten der Ergebnis-Tabelle löschen:
                            tmpDBCmd = New OdbcCommand("DELETE FROM mw_ResNode WHERE 1", ODBCConn)
                            ' Empties all three result tables before inserting, so the new rows,
                            ' numbered from fresh, do not sit beside results from an earlier file.
                            tmpDBCmd.ExecuteNonQuery()
                            tmpDBCmd.CommandText = "DELETE FROM mw_ResLink WHERE 1"
                            tmpDBCmd.ExecuteNonQuery()
                            tmpDBCmd.CommandText = "DELETE FROM mw_ResPump WHERE 1"
                            tmpDBCmd.ExecuteNonQuery()

                            ''' Sodann alle eingelesenen Daten schreiben:
                            ProgressDialog.lb_CurrentElement.Text = "Schreibe Knoten-Informationen..."
                            ProgressDialog.lb_CurrentElement.Update()
                            ' Nodes must be written before links, because the link OBJECTIDs are
                            ' numbered on from the node array's upper bound.
                            WriteNodeDataToDB(ODBCConn, .Results)
                            ProgressDialog.lb_CurrentElement.Text = "Schreibe Link-Informationen..."
                            ProgressDialog.lb_CurrentElement.Update()
                            WriteLinkDataToDB(ODBCConn, .Results)
                            ProgressDialog.lb_CurrentElement.Text = "Schreibe Pumpen-Informationen..."
                            ProgressDialog.lb_CurrentElement.Update()
                            WritePumpDataToDB(ODBCConn, .Results)
                            MsgBox("Daten der RES-Datei wurden in die Ergebnis-Tabellen geschrieben!", vbInformation)
                        Case vbCancel
                    End Select
                    ' Refreshes the labels so the database file's date and size reflect the
                    ' writes.
                    UpdateMUDBData()
                End With
            Finally
                ProgressDialog.Hide()
                ODBCConn.Close()
            End Try
        Else
            MsgBox("Es ist keine MikeURBAN-Datenbank ausgewählt. Die eingelesenen Daten wurden daher nicht in eine Datenbank geschrieben.", MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' Copies characters up to the first null character, which cuts the padding off a fixed-width
    ''' ID. For example, "J12" followed by nulls gives "J12". With no null the whole string is
    ''' returned, and an empty input gives "".
    ''' </summary>
    Private Function ConvertFixedCharArrayToString(ByRef SourceCharArray As String) As String
        Dim i As Integer
        Dim Result As String

        Result = ""
        For i = 0 To SourceCharArray.Length - 1
            If SourceCharArray(i) <> vbNullChar Then
                Result = Result & SourceCharArray(i)
            Else
                Exit For
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Inserts one row per node with OBJECTID set to index + 1. The name is bound to the single "?"
    ''' marker, which ODBC binds by position, while the numeric values are written into the SQL
    ''' text.
    ''' </summary>
    Public Function WriteNodeDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct) As Integer
        Dim tmpDBCmd As New OdbcCommand
        Dim i As Integer
        Dim tmpSQLStmt As String
        Dim tmpNodeName As String
        Dim tmpPartSQLStmt As String

        tmpDBCmd.Connection = DBConn
        With OutputFileData
            For i = .DynamicResults.Nodes.GetLowerBound(0) To .DynamicResults.Nodes.GetUpperBound(0)
                tmpSQLStmt = "INSERT INTO mw_ResNode (OBJECTID, MUID, Demand, Pressure, Grade, Elev, Chemical) VALUES ("
                tmpNodeName = ConvertFixedCharArrayToString(.DynamicResults.Nodes(i).ID)
                tmpPartSQLStmt = CStr(1 + i) & ", ?"
                ' Turning a number into text follows the current culture, so a locale with a
                ' decimal comma would give "12,5". Swapping the comma for a dot turns it into
                ' "12.5", which SQL reads as one value rather than two.
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Nodes(i).Demand, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Nodes(i).Pressure, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Nodes(i).Head, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Nodes(i).Elevation, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Nodes(i).Quality, ",", ".")
                tmpSQLStmt = tmpSQLStmt & tmpPartSQLStmt & ");"
                tmpDBCmd.CommandText = tmpSQLStmt
                ' The command object is reused on every pass, so the old parameter must be removed
                ' before the new name is added.
                tmpDBCmd.Parameters.Clear()
                tmpDBCmd.Parameters.AddWithValue("MUID", tmpNodeName)
                tmpDBCmd.ExecuteNonQuery()
                ' With a zero-based array, the per-pass bar is (i+1)/NrOfNodes*100. For example,
                ' index 4 of 10 nodes gives 50, and the value is rounded when assigned to the
                ' Integer property.
                ProgressDialog.pb_CurrentElement.Value = (i + 1) / .Prolog.Header.NrOfNodes * 100
                ProgressDialog.NrOfElementsDone += 1
                ProgressDialog.pb_TotalProgress.Value = ProgressDialog.NrOfElementsDone / ProgressDialog.NrOfElementsTotal * 100
            Next
        End With
    End Function

    ''' <summary>
    ''' Inserts one row per link. Their OBJECTIDs continue from the node array's upper bound, so
    ''' with nodes indexed 0 to 9 the first link gets 10.
    ''' </summary>
    Public Function WriteLinkDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct) As Integer
        Dim tmpDBCmd As New OdbcCommand
        Dim i As Integer
        Dim tmpSQLStmt As String
        Dim tmpLinkName As String
        Dim tmpPartSQLStmt As String

        tmpDBCmd.Connection = DBConn
        With OutputFileData
            For i = .DynamicResults.Links.GetLowerBound(0) To .DynamicResults.Links.GetUpperBound(0)
                tmpSQLStmt = "INSERT INTO mw_ResLink (OBJECTID, MUID, LinkType, Flow, Velocity, Headloss1000, Diameter, L) VALUES ("
                tmpLinkName = ConvertFixedCharArrayToString(.DynamicResults.Links(i).ID)
                tmpPartSQLStmt = CStr(.DynamicResults.Nodes.GetUpperBound(0) + 1 + i) & ", ?"
                ' The link type is appended unquoted, after its ToString conversion.
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & .DynamicResults.Links(i).Type.ToString
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Links(i).Flow, ",", ".")
                ' The trailing ", " here sits in front of Headloss1000 on the next line, so each
                ' column still gets exactly one separator.
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Links(i).Velocity, ",", ".") & ", "
                tmpPartSQLStmt = tmpPartSQLStmt & Replace(.DynamicResults.Links(i).Headloss1000, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Links(i).Diameter, ",", ".")
                tmpPartSQLStmt = tmpPartSQLStmt & ", " & Replace(.DynamicResults.Links(i).Length, ",", ".")
                tmpSQLStmt = tmpSQLStmt & tmpPartSQLStmt & ");"
                tmpDBCmd.CommandText = tmpSQLStmt
                tmpDBCmd.Parameters.Clear()
                tmpDBCmd.Parameters.AddWithValue("MUID", tmpLinkName)
                tmpDBCmd.ExecuteNonQuery()
                ProgressDialog.pb_CurrentElement.Value = (i + 1) / .Prolog.Header.NrOfLinks * 100
                ProgressDialog.NrOfElementsDone += 1
                ProgressDialog.pb_TotalProgress.Value = ProgressDialog.NrOfElementsDone / ProgressDialog.NrOfElementsTotal * 100
            Next
        End With
    End Function

    ''' <summary>
    ''' Writes one row per energy-use entry, but only when the header reports pumps. Each row holds
    ''' just an OBJECTID of index + 1 and the pump's link name.
    ''' </summary>
    Public Function WritePumpDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct) As Integer
        Dim tmpDBCmd As New OdbcCommand
        Dim i As Integer
        Dim tmpSQLStmt As String
        Dim tmpPumpName As String
        Dim tmpPartSQLStmt As String
        Dim tmpCharIndex As Integer
        Dim tmpCleanPumpName As String

        tmpDBCmd.Connection = DBConn
        With OutputFileData
            If .Prolog.Header.NrOfPumps > 0 Then
                For i = .EnergyUse.GetLowerBound(0) To .EnergyUse.GetUpperBound(0)
                    tmpSQLStmt = "INSERT INTO mw_ResPump (OBJECTID, MUID) VALUES ("
                    ' LinkIndex is one-based, hence the - 1. For example, LinkIndex 3 reads
                    ' Links(2). Trim removes surrounding spaces before the null cut below.
                    tmpPumpName = Trim(.DynamicResults.Links(.EnergyUse(i).LinkIndex - 1).ID)
                    tmpCleanPumpName = ""
                    ' Stops at the first null character, the same way
                    ' ConvertFixedCharArrayToString does.
                    For tmpCharIndex = 0 To tmpPumpName.Length - 1
                        If tmpPumpName(tmpCharIndex) = vbNullChar Then
                            Exit For
                        End If
                        tmpCleanPumpName = tmpCleanPumpName & tmpPumpName(tmpCharIndex)
                    Next
                    tmpPartSQLStmt = CStr(1 + i) & ", ?"
                    tmpSQLStmt = tmpSQLStmt & tmpPartSQLStmt & ");"
                    tmpDBCmd.CommandText = tmpSQLStmt
                    tmpDBCmd.Parameters.Clear()
                    tmpDBCmd.Parameters.AddWithValue("MUID", tmpCleanPumpName)
                    tmpDBCmd.ExecuteNonQuery()
                    ProgressDialog.pb_CurrentElement.Value = (i + 1) / .Prolog.Header.NrOfPumps * 100
                    ProgressDialog.NrOfElementsDone += 1
                    ProgressDialog.pb_TotalProgress.Value = ProgressDialog.NrOfElementsDone / ProgressDialog.NrOfElementsTotal * 100
                Next
            End If
        End With
    End Function

    ''' <summary>
    ''' Derives the displayed counts from the header. Junctions are nodes minus reservoirs and
    ''' tanks, and pipes are links minus pumps and valves. For example, 20 links with 2 pumps and 1
    ''' valve show 17 pipes.
    ''' </summary>
    Private Sub UpdateEPANETHeaderData(ByRef WhichEPANETReader As _EPANETReaderClass)
        With WhichEPANETReader
            lb_EPANETVersion.Text = .Results.Prolog.Header.Version.ToString
            lb_NrOfNodes.Text = .Results.Prolog.Header.NrOfNodes - .Results.Prolog.Header.NrOfReservoiresAndTanks
            lb_NrOfPipes.Text = .Results.Prolog.Header.NrOfLinks - .Results.Prolog.Header.NrOfPumps - .Results.Prolog.Header.NrOfValves
            lb_NrOfPumps.Text = .Results.Prolog.Header.NrOfPumps.ToString
            lb_NrOfReservoirs.Text = .Results.Prolog.Header.NrOfReservoiresAndTanks.ToString
            lb_NrOfValves.Text = .Results.Prolog.Header.NrOfValves.ToString

            lb_Description1.Text = .Results.Prolog.Header.ProblemTitle1
            lb_Description2.Text = .Results.Prolog.Header.ProblemTitle2
            lb_Description3.Text = .Results.Prolog.Header.ProblemTitle3

            lb_CurrentFileName.Text = .FileName
            ' Reads the file's timestamp from disk, so the file must still exist at .FileName.
            lb_FileDate.Text = FileSystem.FileDateTime(.FileName)
            ' The size is shown in kilobytes with one decimal. For example, 2048 bytes shows as
            ' 2.0kB, with the decimal mark set by the culture.
            lb_FileSize.Text = Format(.FileSize / 1024, "0.0kB")
            lb_MagicNumber.Text = .Results.Epilog.MagicNumber.ToString
        End With
    End Sub

    ''' <summary>
    ''' After a confirmed selection, the file is read, its header is shown and the database write is
    ''' offered at once. CheckFileExists stops names that do not exist from reaching ReadFile.
    ''' </summary>
    Private Sub ÖffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÖffnenToolStripMenuItem.Click
        Dim tmpOFD As New OpenFileDialog()

        ' Set the Filter string and the Title for the OpenFileDialog control.
        tmpOFD.AddExtension = True
        tmpOFD.FileName = EPANETDefaultExt
        tmpOFD.Filter = EPANETResultFileNames
        tmpOFD.Title = "EPANET - Ergebnisdatei öffnen"
        tmpOFD.CheckFileExists = True
        If tmpOFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentRESFileName = tmpOFD.FileName
            EPANET_Reader.ReadFile(CurrentRESFileName)
            UpdateEPANETHeaderData(EPANET_Reader)
            WriteDataToDB(EPANET_Reader)
        End If
        ' Disposed on both paths, whether or not a file was chosen.
        tmpOFD.Dispose()

    End Sub

    Private Sub OpenMUDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMUDB.Click
        ShowOpenMUDB_Dialog()
    End Sub

    ''' <summary>
    ''' On OK, stores the path and refreshes the labels. On Cancel, the previous path is kept, so
    ''' WriteDataToDB only finds an empty path if no database was ever chosen.
    ''' </summary>
    Private Sub ShowOpenMUDB_Dialog()
        Dim tmpOFD As New OpenFileDialog()

        ' Set the Filter string and the Title for the OpenFileDialog control.
        tmpOFD.AddExtension = True
        tmpOFD.FileName = "*.mdb"
        tmpOFD.Filter = "MikeURBAN-Datenbank (*.mdb)|*.mdb"
        tmpOFD.Title = "MikeURBAN - Datenbank öffnen"
        tmpOFD.CheckFileExists = True
        If tmpOFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            CurrentMUDBFileName = tmpOFD.FileName
            UpdateMUDBData()
        End If
        tmpOFD.Dispose()
    End Sub

    ''' <summary>
    ''' With a path set, the date and size are read from disk, so FileDateTime fails if the file has
    ''' since been removed. For example, 3072 bytes shows as 3.0kB, and an empty path shows "-" and
    ''' 0.0kB.
    ''' </summary>
    Private Sub UpdateMUDBData()
        lb_CurrentDBName.Text = CurrentMUDBFileName
        If CurrentMUDBFileName <> "" Then
            lb_CurrentDBDate.Text = FileSystem.FileDateTime(CurrentMUDBFileName)
            lb_CurrentDBSize.Text = Format(FileSystem.FileLen(CurrentMUDBFileName) / 1024, "0.0kB")
        Else
            lb_CurrentDBDate.Text = "-"
            lb_CurrentDBSize.Text = "0.0kB"
        End If
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Dispose()
    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        ' A new about box is created and shown modeless on every click, so several can be open at
        ' the same time.
        Dim tmpAboutBox As New _AboutBox
        tmpAboutBox.Show()
    End Sub

    Private Sub ImmerImVordergrundToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImmerImVordergrundToolStripMenuItem.CheckedChanged

    End Sub

    Private Sub ImmerImVordergrundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmerImVordergrundToolStripMenuItem.Click
        ' Copies the item's checked state onto TopMost, so the form stays above other windows
        ' while the item is checked.
        Me.TopMost = ImmerImVordergrundToolStripMenuItem.Checked
    End Sub

End Class
End Namespace
