' Lets the user pick an EPANET binary result file and a MikeURBAN Access database, then copies
' node, link and pump results from the file into the database's result tables over ODBC. Opening a
' result file reads it through the shared reader object, fills the header labels and then starts
' the write step, which asks for a database first if none has been chosen yet. The single ODBC
' connection field is opened for each database task and closed again in a Finally block, so its
' connection string can be replaced between tasks. The three table writers share the progress
' dialog counters, which the write step resets before running them in a fixed order: nodes, links,
' pumps.
Imports System.Data.Odbc

Namespace EPANET_Interpreter
Public Class Form1

	''' <summary>
	''' Filter text in the form "display text|pattern"; the default extension below is used as the
	''' initial file name, so the dialog opens showing only result files.
	''' </summary>
	Private Const EPANETResultFileNames As String = "EPANET 2.0 Binärdateien (*.res)|*.res"
	Private Const EPANETDefaultExt As String = "*.res"

	''' <summary>
	''' Shared by WriteDataToDB and UpdateMUDBData; it is opened only for the length of one database
	''' task, and its connection string is rebuilt from CurrentMUDBFileName each time.
	''' </summary>
	Public ODBCConn As New OdbcConnection
	''' <summary>
	''' An empty string means no file has been chosen; WriteDataToDB and UpdateMUDBData test for ""
	''' to decide whether to prompt for a file or show placeholder labels.
	''' </summary>
	Public CurrentRESFileName As String
	Public CurrentMUDBFileName As String
	''' <summary>
	''' Reused across writes; NrOfElementsTotal and NrOfElementsDone span all three table writers of
	''' one run.
	''' </summary>
	Public ProgressDialog As New _ProgressDialog
	''' <summary>
	''' Holds the most recently read result file; the write step and the header labels both take
	''' their data from it.
	''' </summary>
	Public EPANET_Reader As New _EPANETReaderClass
	''' <summary>
	''' Filled by UpdateMUDBData from the Major_Version column.
	''' </summary>
	Public CurrentMUDBVersionYear As Integer					' Hauptversionsnummer der MikeURBAN-DB Version
	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Dim Msg As String

		Msg = "HINWEIS:"
		Msg = Msg & vbCrLf & "Diese Software wurde vom Autor, Max Muster, für private Zwecke entwickelt. Das Programm steht der Öffentlichkeit unentgeltlich zur Verfügung, jegliche Art des kommerziellen (kostenpflichtigen) Vertriebs ist seitens des Autors ausdrücklich untersagt!"
		Msg = Msg & vbCrLf & "Es wird darauf hingewiesen, dass trotz intensiver Tests in der Entwicklung Fehler auftreten können. Sämtliche durch den EPANET-Interpreter verarbeiteten Ergebnisse sind durch den Anwender auf ihre Gültigkeit hin zu prüfen! Sollte im Zuge der Anwendung ein Fehler auftreten, so bitte ich um kurze Mitteilung inkl. Fehlerbeschreibung an max.muster@firma.example."

		Msg = Msg & vbCrLf & vbCrLf & "GARANTIE- UND HAFTUNGSAUSSCHLUSS:"
		Msg = Msg & vbCrLf & "DER AUTOR ÜBERNIMMT KEINERLEI GEWÄHR FÜR DIE KORREKTHEIT ODER QUALITÄT DER SOFTWARE." & vbCrLf
		Msg = Msg & "DER AUTOR IST UNTER KEINEN UMSTÄNDEN FÜR SCHÄDEN HAFTBAR ZU MACHEN, DIE SICH AUS DER NUTZUNG DER VORLIEGENDEN SOFTWARE ERGEBEN KÖNNEN, UNGEACHTET DER SCHADENSURSACHE ODER DER GRUNDLAGE DES HAFTUNGSANSPRUCHS. DIES SCHLIESST DEN VERLUST VON GESCHÄFTSGEWINNEN, DIE UNTERBRECHUNG DER GESCHÄFTLICHEN ABLÄUFE, DEN VERLUST VON DATEN, SOWIE ALLE ÜBRIGEN MATERIELLEN, KOMMERZIELLEN UND IDEELLEN VERLUSTE UND DEREN FOLGESCHÄDEN EIN. DESWEITEREN IST DER AUTOR NICHT FÜR DURCH EINE DRITTE PARTEI ERHOBENE RECHTSANSPRÜCHE HAFTBAR ZU MACHEN."
		Msg = Msg & vbCrLf & vbCrLf & "Wenn Sie mit den oben genannten Nutzungsbedingungen nicht einverstanden sind, so schliessen Sie das Programm bitte durch Klicken der Schaltfläche ""Abbrechen"""
		' The Or combines two flags: OK/Cancel buttons plus the information icon.
		Select Case MsgBox(Msg, MsgBoxStyle.OkCancel Or vbInformation, "DISCLAIMER / HAFTUNGSAUSSCHLUSS")
			Case MsgBoxResult.Cancel
				Me.Close()
			Case MsgBoxResult.Ok
		End Select



		' With both names empty, UpdateMUDBData takes its placeholder branch and does not touch
		' the connection.
		Me.CurrentRESFileName = ""
		Me.CurrentMUDBFileName = ""

		UpdateMUDBData()

	End Sub
	Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Closes the shared connection if a task left it open when the form shuts down.
		If (Me.ODBCConn.State = ConnectionState.Open) Then
			Me.ODBCConn.Close()
		End If
	End Sub
	' Schreibt die Daten des EPANET-Output-Files (*.res) in die MikeURBAN-Datenbank
	Private Sub WriteDataToDB(ByRef WhichEPANETReader As _EPANETReaderClass)
		' Runs the whole export: opens the database, compares flow units, asks for one time step
		' or all of them, asks for confirmation, clears the three result tables, writes nodes,
		' links and pumps, and then refreshes the database labels.
		Dim SQL As String
		Dim MUR_ProjectUnitsNo As Integer
		Dim SelectTimeStepDialog As New _DialogSelectTimeStep
		Dim SelectedTimeStep As Integer
		Dim DBCmd As OdbcCommand
		Dim QueryResult As String

		' Falls noch keine Datenbank geöffnet wurde, so öffnen
		If (Me.CurrentMUDBFileName = "") Then ShowOpenMUDB_Dialog()

		' If the user cancels the database dialog, the name stays empty and the Else branch only
		' shows a warning.
		If (Me.CurrentMUDBFileName <> "") Then
			' OdbcConnection accepts a new ConnectionString only while it is closed. This holds
			' here because every use closes the connection again, also when a query fails.
			Me.ODBCConn.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Me.CurrentMUDBFileName & ";"
			Me.ODBCConn.Open()
			Try

				' Ermitteln, welche FlowUnits für die Ergebnis-Datenbank verwendet werden
				DBCmd = New OdbcCommand("SELECT UnitsNo FROM mw_Project", Me.ODBCConn)

				' ExecuteScalar returns the first column of the first row, so only the first
				' project row decides the units.
				MUR_ProjectUnitsNo = DBCmd.ExecuteScalar

				' Vergleichen der zuvor ermittelten FlowUnits mit den FlowUnits der RES-Datei
				If (MUR_ProjectUnitsNo <> WhichEPANETReader.Results.Prolog.Header.FlowUnitsOption) Then
					MsgBox("Hinweis: Die Einheiten in der RES-Datei [" & WhichEPANETReader.GetFlowUnitsNameAbbreviated(WhichEPANETReader.Results.Prolog.Header.FlowUnitsOption) & "] entsprechen nicht den Einheiten in der MikeURBAN-Datenbank [" & WhichEPANETReader.GetFlowUnitsNameAbbreviated(MUR_ProjectUnitsNo) & "]!" & vbCrLf & vbCrLf & "Bitte korrigieren Sie die Einstellungen in der MikeURBAN-Datenbank!", _
					MsgBoxStyle.Information)
				End If

				With WhichEPANETReader
					' Each writer adds one to NrOfElementsDone per node, per link and per
					' EnergyUse entry, so this sum is the denominator for the overall bar.
					Me.ProgressDialog.NrOfElementsTotal = .Results.Prolog.Header.NrOfLinks + .Results.Prolog.Header.NrOfNodes + .Results.Prolog.Header.NrOfPumps
				End With

				SQL = "SELECT Major_Version&'.'&Minor_Version&'.'&Release&', Build '&Build FROM m_CFGVersion"
				DBCmd.CommandText = SQL
				QueryResult = DBCmd.ExecuteScalar()

				' Format with "0" prints the step count as a whole number.
				SelectTimeStepDialog.Label1.Text = "Die eingelesene RES-Datei enthält " & Format(WhichEPANETReader.NrOfTimeSteps, "0") & " Zeitschritte." & vbCrLf & vbCrLf & "Bitte wählen Sie den Zeitschritt, der in die Datenbank geschrieben werden soll:"

				' Time-step indices start at 0, so a file with 25 steps allows choices 0 to 24.
				' With the spin box disabled and "all" checked, exporting all steps is the
				' default.
				SelectTimeStepDialog.nud_TimeStep.Maximum = WhichEPANETReader.NrOfTimeSteps - 1
				SelectTimeStepDialog.nud_TimeStep.Enabled = False
				SelectTimeStepDialog.rb_AllTimeSteps.Checked = True

				' SelectedTimeStep -1 tells each writer to loop over every index of an element's
				' Results array, while a value N writes only index N. On Cancel, Exit Sub still
				' runs the Finally block, which hides the dialog and closes the connection, but
				' UpdateMUDBData is skipped.
				Select Case SelectTimeStepDialog.ShowDialog()
					Case DialogResult.OK
						If SelectTimeStepDialog.rb_AllTimeSteps.Checked Then
							SelectedTimeStep = -1
						Else
							' NumericUpDown.Value is a Decimal and is converted implicitly to
							' Integer here.
							SelectedTimeStep = SelectTimeStepDialog.nud_TimeStep.Value
						End If
					Case DialogResult.Cancel
						Exit Sub
				End Select

				' Both bars are reset so that values from an earlier run are not shown while the
				' tables are being cleared.
				Me.ProgressDialog.pb_CurrentElement.Value = 0
				Me.ProgressDialog.pb_TotalProgress.Value = 0

				' Rows are deleted and written only on Yes; any other answer falls through to the
				' label refresh and leaves the tables unchanged.
				Select Case MsgBox("Sollen die Daten in die Datenbank eingetragen werden?" & vbCrLf & "Achtung: Die vorhandenen Ergebnisdaten in der Datenbank werden gelöscht, falls Sie ""JA"" wählen!", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
					Case MsgBoxResult.Yes
						Me.ProgressDialog.Show()
						' The writers run on the UI thread without pumping messages, so the label
						' is repainted explicitly here and again before each stage.
						Me.ProgressDialog.Label1.Update()

						' Starting the shared counter at 0 makes the overall percentage cover this
						' run only.
						Me.ProgressDialog.NrOfElementsDone = 0

						' The constant condition matches every row, so all old results are removed
						' before inserting; the new rows therefore do not mix with an earlier
						' export.
						DBCmd = New OdbcCommand("DELETE FROM mw_ResNode WHERE 1", Me.ODBCConn)
						QueryResult = DBCmd.ExecuteNonQuery												' Bestehende Ergebnis-Daten löschen
						DBCmd.CommandText = "DELETE FROM mw_ResLink WHERE 1"
						QueryResult = DBCmd.ExecuteNonQuery
						DBCmd.CommandText = "DELETE FROM mw_ResPump WHERE 1"
						QueryResult = DBCmd.ExecuteNonQuery

						Me.ProgressDialog.lb_CurrentElement.Text = "Schreibe Knoten-Informationen..."
						Me.ProgressDialog.lb_CurrentElement.Update()
						WriteNodeDataToDB(Me.ODBCConn, WhichEPANETReader.Results, SelectedTimeStep)			' Knoten-Infos der RES-Datei in die MuR-Datenbank schreiben

						Me.ProgressDialog.lb_CurrentElement.Text = "Schreibe Link-Informationen..."
						Me.ProgressDialog.lb_CurrentElement.Update()
						WriteLinkDataToDB(Me.ODBCConn, WhichEPANETReader.Results, SelectedTimeStep)			' Link-Infos der RES-Datei in die MuR-Datenbank schreiben

						Me.ProgressDialog.lb_CurrentElement.Text = "Schreibe Pumpen-Informationen..."
						Me.ProgressDialog.lb_CurrentElement.Update()
						WritePumpDataToDB(Me.ODBCConn, WhichEPANETReader.Results, SelectedTimeStep)			' Pumpen-Infos der RES-Datei in die MuR-Datenbank schreiben

						MsgBox("Daten der RES-Datei wurden in die Ergebnis-Tabellen geschrieben!", MsgBoxStyle.Information)


					Case MsgBoxResult.Cancel
				End Select

				' The connection is still open here, so UpdateMUDBData reuses it and closes it in
				' its own Finally; the Close in the Finally below then runs on an already closed
				' connection, which ADO.NET allows.
				UpdateMUDBData()
			Finally
				Me.ProgressDialog.Hide()
				Me.ODBCConn.Close()
			End Try
		Else
			MsgBox("Es ist keine MikeURBAN-Datenbank ausgewählt. Die eingelesenen Daten wurden daher nicht in eine Datenbank geschrieben.", MsgBoxStyle.Exclamation)
		End If
	End Sub
	' Konvertiert eine Zeichenkette fester Länge in einen String (bis zum ersten Null-Zeichen)
	Private Function ConvertFixedCharArrayToString(ByRef SourceCharArray As String) As String
		Dim ResultString As String
		Dim i As Integer

		' Copies characters until the first null. For example, "J1" followed by nulls gives "J1",
		' a string without a null comes back whole, and an empty input gives "".
		ResultString = ""

		For i = 0 To SourceCharArray.Length - 1
			If SourceCharArray(i) = vbNullChar Then Exit For

			ResultString = ResultString & SourceCharArray(i)
		Next

		ConvertFixedCharArrayToString = ResultString
	End Function
	' Schreibt die Daten aller Knoten eines spezifischen Zeitschritts in die MikeURBAN-Datenbank. Der Timestep-Index muss definiert werden. Mit -1 wird angegeben, dass alle Zeitschritte geschrieben werden
	Public Function WriteNodeDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct, ByVal TimeStepIndex As Integer) As Integer
		' Inserts one row per node per written time step, so 3 nodes with all 24 steps give 72
		' rows and a single step gives 3. Elevation and the max, min and average values are
		' repeated in every row of the same node.
		Dim DBCmd As New OdbcCommand
		Dim SQL As String
		Dim ValueList As String
		Dim strID As String
		Dim StartTimeStep As Integer
		Dim EndTimeStep As Integer
		Dim i As Integer
		Dim j As Integer

		DBCmd.Connection = DBConn

		' The loop runs over the array bounds, not over the header's NrOfNodes; the header count
		' is used only for the per-element progress bar.
		For i = OutputFileData.DynamicResults.Nodes.GetLowerBound(0) To OutputFileData.DynamicResults.Nodes.GetUpperBound(0)
			' For -1, each node's own Results bounds are used, so every node writes all the steps
			' it holds.
			If (TimeStepIndex = -1) Then
				StartTimeStep = OutputFileData.DynamicResults.Nodes(i).Results.GetLowerBound(0)
				EndTimeStep = OutputFileData.DynamicResults.Nodes(i).Results.GetUpperBound(0)
			Else
				StartTimeStep = TimeStepIndex
				EndTimeStep = TimeStepIndex
			End If
			For j = StartTimeStep To EndTimeStep
				SQL = "INSERT INTO mw_ResNode (OBJECTID, MUID, Demand, Pressure, Grade, Elev, Chemical, Demand_Max, Pressure_Max, Grade_Max, Chemical_Max, Demand_Min, Pressure_Min, Grade_Min, Chemical_Min, Demand_Avg, Pressure_Avg, Grade_Avg, Chemical_Avg, TStep) VALUES ("

				ValueList = ""
				strID = Me.ConvertFixedCharArrayToString(OutputFileData.DynamicResults.Nodes(i).ID)

				' OBJECTID is the array index plus 1, so index 0 becomes 1.
				Me.AddResultToList(ValueList, (1 + i), False)	' OBJECTID
				Me.AddResultToList(ValueList, strID, True)	' MUID
				' The number is turned into text through the current culture. Under a German
				' locale 12.5 prints as "12,5"; the Replace restores the SQL decimal point, and
				' without it the comma would also split the VALUES list.
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results(j).Demand, ",", "."), False)	' Current Demand
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results(j).Pressure, ",", "."), False)	' Current Pressure
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results(j).Head, ",", "."), False)	' Current Head
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Elevation, ",", "."), False)	' Current Elevation
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results(j).Quality, ",", "."), False)	' Current Quality

				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Max.Demand, ",", "."), False)	' Demand Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Max.Pressure, ",", "."), False)	' Pressure Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Max.Head, ",", "."), False)	' Head Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Max.Quality, ",", "."), False)	' Quality Max

				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Min.Demand, ",", "."), False)	' Demand Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Min.Pressure, ",", "."), False)	' Pressure Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Min.Head, ",", "."), False)	' Head Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Min.Quality, ",", "."), False)	' Quality Min

				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Average.Demand, ",", "."), False)	' Demand Avg
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Average.Pressure, ",", "."), False)	' Pressure Avg
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Average.Head, ",", "."), False)	' Head Avg
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Nodes(i).Results_Average.Quality, ",", "."), False)	' Quality Avg

				' TStep stores the zero-based index j, not a simulation time.
				Me.AddResultToList(ValueList, j, False)		' TStep

				' All values are inlined as literals; only MUID is quoted, with its apostrophes
				' doubled by AddResultToList.
				SQL = SQL & ValueList & ");"

				DBCmd.CommandText = SQL
				DBCmd.ExecuteNonQuery()
			Next

			' Per-element percentage. For example, node index 49 of 200 gives 50 / 200 * 100 = 25;
			' the Double result is converted to the Integer Value.
			Me.ProgressDialog.pb_CurrentElement.Value = (i + 1) / OutputFileData.Prolog.Header.NrOfNodes * 100
			Me.ProgressDialog.NrOfElementsDone += 1
			' Overall percentage. With 200 nodes, 300 links and 2 pumps the total is 502, so after
			' the nodes the bar shows 200 / 502 * 100, about 39.8, which converts to 40.
			Me.ProgressDialog.pb_TotalProgress.Value = Me.ProgressDialog.NrOfElementsDone / Me.ProgressDialog.NrOfElementsTotal * 100
		Next
	End Function
	' Diese Function dient zum anfügen von einzelnen Argumente in die Ergebnis-Liste, welche anschliessend in die MuR-Datenbank geschrieben wird. "WithQuotes" gibt an, ob Hochkommata ' zugefügt werden sollen. "SeparateChar" gibt die Trennzeichenliste für jeden Datensatz an 
	Private Sub AddResultToList(ByRef ResultString As String, ByVal WhichValue As String, ByVal WithQuotes As Boolean, Optional ByVal SeparateChar As String = ", ")
		' The separator is added only when the list is not empty, so the first value has no
		' leading comma. Adding 1 and then "J1" with quotes gives "1, 'J1'", and a value O'B
		' becomes 'O''B'.
		If ResultString.Length > 0 Then ResultString = ResultString & SeparateChar
		If WithQuotes Then
			ResultString = ResultString & "'" & Replace(WhichValue, "'", "''") & "'"
		Else
			ResultString = ResultString & WhichValue
		End If
	End Sub
	' Schreibt die Daten aller Links in die MikeURBAN-Datenbank, der Timestep-Index muss angegeben werden. Wird als Timestep-Index -1 verwendet, so werden die Ergebnisse aller Zeitschritte geschrieben
	Public Function WriteLinkDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct, ByVal TimeStepIndex As Integer) As Integer
		' Works like WriteNodeDataToDB on the Links array: one row per link per written step,
		' carrying the link's static data and its max, min and average values.
		Dim DBCmd As New OdbcCommand
		Dim SQL As String
		Dim ValueList As String
		Dim strID As String
		Dim StartTimeStep As Integer
		Dim EndTimeStep As Integer
		Dim i As Integer
		Dim j As Integer

		DBCmd.Connection = DBConn

		For i = OutputFileData.DynamicResults.Links.GetLowerBound(0) To OutputFileData.DynamicResults.Links.GetUpperBound(0)
			If (TimeStepIndex = -1) Then
				StartTimeStep = OutputFileData.DynamicResults.Links(i).Results.GetLowerBound(0)
				EndTimeStep = OutputFileData.DynamicResults.Links(i).Results.GetUpperBound(0)
			Else
				StartTimeStep = TimeStepIndex
				EndTimeStep = TimeStepIndex
			End If
			For j = StartTimeStep To EndTimeStep
				SQL = "INSERT INTO mw_ResLink (OBJECTID, MUID, LinkType, Diameter, L, Flow, Velocity, Headloss1000, Flow_Max, Velocity_Max, Headloss1000_Max, Flow_Min, Velocity_Min, Headloss1000_Min, Flow_Avg, Velocity_Avg, Headloss1000_Avg, TStep) VALUES ("

				ValueList = ""
				strID = Me.ConvertFixedCharArrayToString(OutputFileData.DynamicResults.Links(i).ID)

				' OBJECTID is the node array's upper bound plus one, plus the link index. With
				' nodes 0 to 199, the first link gets 200.
				Me.AddResultToList(ValueList, (OutputFileData.DynamicResults.Nodes.GetUpperBound(0) + 1) + i, False)	' OBJECTID
				Me.AddResultToList(ValueList, strID, True)	' MUID
				Me.AddResultToList(ValueList, OutputFileData.DynamicResults.Links(i).Type.ToString, False)	' LinkType
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Diameter, ",", "."), False)	' Diameter
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Length, ",", "."), False)	' Length
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results(j).Flow, ",", "."), False)	' Current Flow
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results(j).Velocity, ",", "."), False)	' Current Velocity
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results(j).Headloss1000, ",", "."), False)	' Current Headloss1000
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Max.Flow, ",", "."), False)	' Flow Results_Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Max.Velocity, ",", "."), False)	' Velocity Results_Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Max.Headloss1000, ",", "."), False)	' Headloss1000 Results_Max
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Min.Flow, ",", "."), False)	' Flow Results_Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Min.Velocity, ",", "."), False)	' Velocity Results_Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Min.Headloss1000, ",", "."), False)	' Headloss1000 Results_Min
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Average.Flow, ",", "."), False)	' Flow Results_Average
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Average.Velocity, ",", "."), False)	' Velocity Results_Average
				Me.AddResultToList(ValueList, Replace(OutputFileData.DynamicResults.Links(i).Results_Average.Headloss1000, ",", "."), False)	' Headloss1000 Results_Average
				Me.AddResultToList(ValueList, j, False)		' TStep

				SQL = SQL & ValueList & ");"

				DBCmd.CommandText = SQL
				DBCmd.ExecuteNonQuery()
			Next

			' Same progress arithmetic as for nodes, with NrOfLinks as the per-stage denominator.
			Me.ProgressDialog.pb_CurrentElement.Value = (i + 1) / OutputFileData.Prolog.Header.NrOfLinks * 100
			Me.ProgressDialog.NrOfElementsDone += 1
			Me.ProgressDialog.pb_TotalProgress.Value = Me.ProgressDialog.NrOfElementsDone / Me.ProgressDialog.NrOfElementsTotal * 100
		Next
	End Function
	' Schreibt die Daten aller Pumpen in die MikeURBAN-Datenbank, der Timestep-Index muss angegeben werden. Wird als Timestep-Index -1 verwendet, so werden die Ergebnisse aller Zeitschritte geschrieben
	' Die Links-ID's, welchen die Pumpen-ID's bei der MuR-Datenbank entsprechen, ergeben sich aus dem ENERGYUSE-Feld der RES-Datei! Bei EPANET entsprechen die Energieverbrauchsdaten immer den Pumpen-IDs. Maßgeblich ist daher stets der richtige Verweis zwischen Pumpen-ID und Energieverbrauchsdaten.
	Public Function WritePumpDataToDB(ByRef DBConn As OdbcConnection, ByRef OutputFileData As _EPANETReaderClass.EPANETOutputFileData_struct, ByVal TimeStepIndex As Integer) As Integer
		Dim DBCmd As New OdbcCommand
		Dim SQL As String
		Dim ValueList As String
		Dim strID As String
		Dim strLinkID As String
		Dim i As Integer
		Dim j As Integer

		DBCmd.Connection = DBConn

		' Only the pump count in the header decides whether EnergyUse is read; the rows then
		' follow the EnergyUse entries and carry only OBJECTID and MUID.
		If (OutputFileData.Prolog.Header.NrOfPumps > 0) Then
			For i = OutputFileData.EnergyUse.GetLowerBound(0) To OutputFileData.EnergyUse.GetUpperBound(0)
				SQL = "INSERT INTO mw_ResPump (OBJECTID, MUID) VALUES ("

				' LinkIndex counts from 1 while the Links array counts from 0, so LinkIndex 5
				' points to Links(4). Trim removes spaces, and the loop below cuts the ID at the
				' first null.
				strLinkID = Trim(OutputFileData.DynamicResults.Links(OutputFileData.EnergyUse(i).LinkIndex - 1).ID)

				strID = ""
				For j = 0 To strLinkID.Length - 1
					If strLinkID(j) = vbNullChar Then Exit For

					strID = strID & strLinkID(j)
				Next

				' Builds the same text that AddResultToList would give: the number unquoted, then
				' the ID quoted with its apostrophes doubled.
				ValueList = CStr(1 + i) & ", '" & Replace(strID, "'", "''") & "'"

				SQL = SQL & ValueList & ");"

				DBCmd.CommandText = SQL
				DBCmd.ExecuteNonQuery()

				' Per-pump progress. With 4 pumps, entry index 1 gives 2 / 4 * 100 = 50.
				Me.ProgressDialog.pb_CurrentElement.Value = (i + 1) / OutputFileData.Prolog.Header.NrOfPumps * 100
				Me.ProgressDialog.NrOfElementsDone += 1
				Me.ProgressDialog.pb_TotalProgress.Value = Me.ProgressDialog.NrOfElementsDone / Me.ProgressDialog.NrOfElementsTotal * 100
			Next
		End If
	End Function
	Private Sub UpdateEPANETHeaderData(ByRef WhichEPANETReader As _EPANETReaderClass)
		Me.lb_EPANETVersion.Text = WhichEPANETReader.Results.Prolog.Header.Version.ToString
		' Shown node count excludes reservoirs and tanks; for example, 150 nodes with 4 reservoirs
		' and tanks shows 146.
		Me.lb_NrOfNodes.Text = WhichEPANETReader.Results.Prolog.Header.NrOfNodes - WhichEPANETReader.Results.Prolog.Header.NrOfReservoiresAndTanks
		' Pipe count is the links minus pumps and valves; for example, 120 links with 3 pumps and
		' 2 valves shows 115.
		Me.lb_NrOfPipes.Text = WhichEPANETReader.Results.Prolog.Header.NrOfLinks - WhichEPANETReader.Results.Prolog.Header.NrOfPumps - WhichEPANETReader.Results.Prolog.Header.NrOfValves
		Me.lb_NrOfPumps.Text = WhichEPANETReader.Results.Prolog.Header.NrOfPumps.ToString
		Me.lb_NrOfReservoirs.Text = WhichEPANETReader.Results.Prolog.Header.NrOfReservoiresAndTanks.ToString
		Me.lb_NrOfValves.Text = WhichEPANETReader.Results.Prolog.Header.NrOfValves.ToString
		Me.lb_Description1.Text = WhichEPANETReader.Results.Prolog.Header.ProblemTitle1
		Me.lb_Description2.Text = WhichEPANETReader.Results.Prolog.Header.ProblemTitle2
		Me.lb_Description3.Text = WhichEPANETReader.Results.Prolog.Header.ProblemTitle3

		' The unit names come from the form's own reader, and the caller passes that same object.
		Me.lb_FlowUnitsName.Text = Me.EPANET_Reader.GetFlowUnitsNameAbbreviated(WhichEPANETReader.Results.Prolog.Header.FlowUnitsOption) & " (" & Me.EPANET_Reader.GetFlowUnitsNameLong(WhichEPANETReader.Results.Prolog.Header.FlowUnitsOption) & ")"

		Me.lb_NrOfTimeSteps.Text = WhichEPANETReader.NrOfTimeSteps.ToString

		Me.lb_CurrentFileName.Text = WhichEPANETReader.FileName
		' Date and size are read from the file on disk at display time.
		Me.lb_FileDate.Text = FileDateTime(WhichEPANETReader.FileName)
		' Bytes are divided by 1024 with one decimal place, so 2048 bytes shows 2.0kB, with the
		' decimal separator taken from the current culture.
		Me.lb_FileSize.Text = Format(WhichEPANETReader.FileSize / 1024, "0.0kB")
		Me.lb_MagicNumber.Text = WhichEPANETReader.Results.Epilog.MagicNumber.ToString
	End Sub

	Private Sub ÖffnenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ÖffnenToolStripMenuItem.Click
		Dim FileDialog As New OpenFileDialog

		FileDialog.AddExtension = True
		FileDialog.FileName = EPANETDefaultExt
		FileDialog.Filter = EPANETResultFileNames
		FileDialog.Title = "EPANET - Ergebnisdatei öffnen"
		FileDialog.CheckFileExists = True

		' ReadFile must finish before the labels are filled and the export starts, because both
		' read EPANET_Reader.Results.
		If (FileDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
			Me.CurrentRESFileName = FileDialog.FileName
			Me.EPANET_Reader.ReadFile(Me.CurrentRESFileName)
			UpdateEPANETHeaderData(Me.EPANET_Reader)
			WriteDataToDB(Me.EPANET_Reader)
		End If

		FileDialog.Dispose()
	End Sub
	Private Sub OpenMUDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenMUDB.Click
		ShowOpenMUDB_Dialog()
	End Sub
	''' <summary>
	''' Only OK changes the chosen name; Cancel keeps the previous name, which may be empty.
	''' </summary>
	Private Sub ShowOpenMUDB_Dialog()
		Dim FileDialog As New OpenFileDialog

		FileDialog.AddExtension = True
		FileDialog.FileName = "*.mdb"
		FileDialog.Filter = "MikeURBAN-Datenbank (*.mdb)|*.mdb"
		FileDialog.Title = "MikeURBAN - Datenbank öffnen"
		FileDialog.CheckFileExists = True

		If (FileDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
			Me.CurrentMUDBFileName = FileDialog.FileName
			UpdateMUDBData()
		End If

		FileDialog.Dispose()
	End Sub
	''' <summary>
	''' Shows the database name, reads the version text and major version, then closes the
	''' connection whoever opened it, so callers must not expect it to stay open.
	''' </summary>
	Private Sub UpdateMUDBData()
		Dim DBCmd As New OdbcCommand
		Dim SQL As String
		Dim VersionNo As String

		Me.lb_CurrentDBName.Text = Me.CurrentMUDBFileName
		If (Me.CurrentMUDBFileName <> "") Then
			If (Me.ODBCConn.State <> ConnectionState.Open) Then
				Me.ODBCConn.ConnectionString = "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & Me.CurrentMUDBFileName & ";"
				Me.ODBCConn.Open()
			End If

			Try
				DBCmd.Connection = Me.ODBCConn
				' Access concatenates with &; for example, major 5, minor 1, release 0 and build
				' 12 give "5.1.0, Build 12".
				SQL = "SELECT Major_Version&'.'&Minor_Version&'.'&Release&', Build '&Build FROM m_CFGVersion"
				DBCmd.CommandText = SQL
				VersionNo = DBCmd.ExecuteScalar

				SQL = "SELECT Major_Version FROM m_CFGVersion"
				DBCmd.CommandText = SQL
				' Only the first row of m_CFGVersion is read; its value is converted implicitly to
				' Integer.
				Me.CurrentMUDBVersionYear = DBCmd.ExecuteScalar()
			Finally
				Me.ODBCConn.Close()
			End Try
			' File date and size are read from the file system after the connection has been
			' closed.
			Me.lb_CurrentDBDate.Text = FileDateTime(Me.CurrentMUDBFileName)
			Me.lb_CurrentDBSize.Text = Format(FileLen(Me.CurrentMUDBFileName) / 1024, "0.0kB")
			Me.lb_MUVersion.Text = VersionNo
		Else
			Me.lb_CurrentDBDate.Text = "-"
			Me.lb_CurrentDBSize.Text = "0.0kB"
			Me.lb_MUVersion.Text = "-"
		End If
	End Sub
	Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
		Me.Dispose()
	End Sub
	Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
		Dim InfoWindow As New _AboutBox
		InfoWindow.Show()
	End Sub
	Private Sub ImmerImVordergrundToolStripMenuItem_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmerImVordergrundToolStripMenuItem.CheckedChanged

	End Sub

	Private Sub ImmerImVordergrundToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImmerImVordergrundToolStripMenuItem.Click
		' TopMost mirrors the menu item's Checked state; the CheckedChanged handler above is
		' empty, so only clicks change this setting.
		Me.TopMost = ImmerImVordergrundToolStripMenuItem.Checked
	End Sub
End Class
End Namespace
