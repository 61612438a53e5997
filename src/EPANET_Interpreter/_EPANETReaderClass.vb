' Reads an EPANET binary output file into nested structures and derives per-element running sums,
' averages and extremes. ReadFile is the single entry point. It first reads the fixed-size header
' through FileGet to learn the node, link, tank and pump counts. It then loads the whole file into
' a byte array and walks it with one cursor through IDs, static node, link and tank data, pump
' energy data, every time step and the closing epilog. Those counts size every array and, with the
' file length, give the number of time steps. CheckMinMaxValues updates extremes inside the step
' loop, and the two unit functions turn a FlowUnitsOption code into display text.
Imports System.Runtime.InteropServices
Imports System.IO

#Region "Klasse zum Einlesen der Output-Datei von EPANET"
Namespace EPANET_Interpreter
''' <summary>
''' Keeps the outcome of the last ReadFile call in the public fields Results, NrOfTimeSteps,
''' FileName and FileSize; each call overwrites all four, so an instance holds one file at a time.
''' </summary>
Public Class _EPANETReaderClass

#Region "Constants and Enumerations"

	''' <summary>
	''' Parallel arrays filled by ReadFile. Node-indexed entries share positions with
	''' DynamicResults.Nodes and link-indexed entries with DynamicResults.Links, so index Cnt refers
	''' to the same element in both places. ReadFile does not read these fields with FileGet: it
	''' builds each ID string from 41 raw bytes itself.
	''' </summary>
	<Serializable()> _
	Public Structure EPANET_PrologSectionData
		''' <summary>
		''' Each entry keeps all 41 characters built from the file bytes, including any padding.
		''' </summary>
		<VBFixedString(41)> Dim NodeIDString() As String 'Table numberOfNodes * 41 characters
		<VBFixedString(41)> Dim LinkIDString() As String 'Table numberOfLinks * 41 characters
		Dim HeadNodeIndex() As Integer 'numberOfLinks * 4 Byte, FORTAN-Integer
		Dim TailNodeIndex() As Integer 'numberOfLinks * 4 Byte, FORTAN-Integer
		''' <summary>
		''' Filled by casting the raw 4-byte code, so a value outside the enum's members is kept as
		''' a plain number.
		''' </summary>
		Dim LinkType() As enum_LinkType 'numberOfLinks * 4 Byte, FORTAN-Integer
		Dim TankNodeIndex() As Integer 'numberOfTanks * 4 Byte, FORTAN-Integer
		Dim CrossSectionOfTank() As Single 'numberOfTanks * 4 Byte, FORTAN-Single Float
		Dim NodeElevation() As Single 'numberOfNodes * 4 Byte, FORTAN-Single Float
		Dim LinkLength() As Single 'numberOfLinks * 4 Byte, FORTAN-Single Float
		Dim LinkDiameter() As Single 'numberOfLinks * 4 Byte, FORTAN-Single Float
	End Structure

	''' <summary>
	''' Offsets are byte positions in the file, and the last field ends at byte 884. The integer
	''' fields are 4 bytes each and the strings are fixed-length. FileGet reads the fields in
	''' declaration order, so in memory the layout is sequential (a String may not sit at an
	''' offset that is not pointer-size aligned).
	''' </summary>
	<Serializable()> <StructLayout(LayoutKind.Sequential)> _
	Public Structure EPANET_PrologSectionHeader
		''' <summary>
		''' Compared with the epilog's MagicNumber at the end of ReadFile; a mismatch only raises a
		''' message box and the data read stays in Results.
		''' </summary>
		<FieldOffset(0)> Dim MagicNumber As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(4)> Dim Version As Integer 'FORTRAN Integer, 4 Byte
		''' <summary>
		''' Sizes every node-indexed array and adds 45 bytes per node to the prolog byte total in
		''' ReadFile.
		''' </summary>
		<FieldOffset(8)> Dim NrOfNodes As Integer 'FORTRAN Integer, 4 Byte
		''' <summary>
		''' Sizes TankNodeIndex and CrossSectionOfTank and adds 8 bytes each to the prolog total;
		''' zero gives empty arrays whose loops are skipped.
		''' </summary>
		<FieldOffset(12)> Dim NrOfReservoiresAndTanks As Integer 'FORTRAN Integer, 4 Byte
		''' <summary>
		''' Sizes every link-indexed array and adds 61 bytes per link to the prolog total and 32
		''' bytes per link to each time step.
		''' </summary>
		<FieldOffset(16)> Dim NrOfLinks As Integer 'FORTRAN Integer, 4 Byte
		''' <summary>
		''' Zero leaves EnergyUse as Nothing; each pump adds 28 bytes to the energy section.
		''' </summary>
		<FieldOffset(20)> Dim NrOfPumps As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(24)> Dim NrOfValves As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(28)> Dim WaterQualityOption As WaterQualityOption 'FORTRAN Integer, 4 Byte
		<FieldOffset(32)> Dim IndexNodeSourceTracing As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(36)> Dim FlowUnitsOption As FlowUnitsOption 'FORTRAN Integer, 4 Byte
		<FieldOffset(40)> Dim PressureUnitsOption As PressureUnitsOption 'FORTRAN Integer, 4 Byte
		<FieldOffset(44)> Dim TimeStatisticsFlag As TimeStatisticsFlag 'FORTRAN Integer, 4 Byte
		<FieldOffset(48)> Dim ReportingStartTime As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(52)> Dim ReportingTimeStep As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(56)> Dim SimulationDuration As Integer 'FORTRAN Integer, 4 Byte
		<FieldOffset(60)> <VBFixedString(80)> Dim ProblemTitle1 As String 'String der Länge 80 Zeichen 
		<FieldOffset(140)> <VBFixedString(80)> Dim ProblemTitle2 As String 'String der Länge 80 Zeichen 
		<FieldOffset(220)> <VBFixedString(80)> Dim ProblemTitle3 As String 'String der Länge 80 Zeichen 
		<FieldOffset(300)> <VBFixedString(260)> Dim NameOfInputFile As String 'String der Länge 260 Zeichen 
		<FieldOffset(560)> <VBFixedString(260)> Dim NameOfReportFile As String 'String der Länge 260 Zeichen 
		<FieldOffset(820)> <VBFixedString(32)> Dim NameOfChemical As String 'String der Länge 32 Zeichen 
		<FieldOffset(852)> <VBFixedString(32)> Dim ChemicalConcentrationUnits As String 'String der Länge 32 Zeichen 
	End Structure

	''' <summary>
	''' Pairs the header read with FileGet and the arrays parsed from the byte buffer that follows
	''' it.
	''' </summary>
	Public Structure EPANET_PrologSection_struct
		Dim Header As EPANET_PrologSectionHeader
		Dim Data As EPANET_PrologSectionData
	End Structure

	''' <summary>
	''' One time step of one node. The file stores these four values as four separate blocks per
	''' step, all demands first, then all heads, pressures and qualities.
	''' </summary>
	Public Structure EPANET_NodeResults_struct
		Dim Demand As Single 'Einheiten gemäß Angabe im Report File
		Dim Head As Single ' in Länge
		Dim Pressure As Single ' s.o.
		Dim Quality As Single ' entsprechend der verwendeten Option
	End Structure

	''' <summary>
	''' One time step of one link. ReadFile reads the eight link blocks of a step in this same field
	''' order, one block per field across all links.
	''' </summary>
	Public Structure EPANET_LinkResults_struct
		Dim Flow As Single ' in Volumen pro Zeiteinheit
		Dim Velocity As Single ' in Länge pro Zeiteinheit
		Dim Headloss1000 As Single ' in Druck pro 1000 Längeneinheiten
		Dim AverageQuality As Single ' entsprechend der verwendeten Option
		Dim StatusCode As Single
		Dim Roughness As Single
		Dim ReactionRate As Single ' Massenflussrate pro Zeiteinheit
		Dim FrictionFactor As Single 'EPANET berechnet den Reibungsfaktor nach Darcy-Weisbach als Hilfsgröße
	End Structure

	''' <summary>
	''' Results is indexed by step minus one; the Average, Min and Max members are filled during
	''' ReadFile's step loop and averaged after it.
	''' </summary>
	Public Structure EPANET_NodeData_struct
		Dim ID As String ' Node-ID string
		Dim Elevation As Single
		Dim Results() As EPANET_NodeResults_struct
		Dim Results_Average As EPANET_NodeResults_struct
		Dim Results_Min As EPANET_NodeResults_struct
		Dim Results_Max As EPANET_NodeResults_struct
	End Structure

	''' <summary>
	''' Type holds the raw link code as an Integer, while Prolog.Data.LinkType keeps the same value
	''' cast to enum_LinkType.
	''' </summary>
	Public Structure EPANET_LinkData_struct
		Dim ID As String
		Dim Length As Single
		Dim Diameter As Single
		Dim Type As Integer
		Dim IndexHeadNode As Integer
		Dim IndexTailNode As Integer
		Dim Results() As EPANET_LinkResults_struct
		Dim Results_Average As EPANET_LinkResults_struct
		Dim Results_Min As EPANET_LinkResults_struct
		Dim Results_Max As EPANET_LinkResults_struct
	End Structure

	''' <summary>
	''' Read from the last 28 bytes that ReadFile walks, as four Singles followed by three Integers,
	''' in declaration order.
	''' </summary>
	Public Structure EPANET_EPILOG_struct
		Dim AverageBulkReactionRate As Single
		Dim AverageWallReactionRate As Single
		Dim AverageTankReactionRate As Single
		Dim AverageSourceInflowRate As Single
		Dim NumberOfReportingPeriods As Integer
		Dim WarningFlags As Integer
		Dim MagicNumber As Integer
	End Structure

	''' <summary>
	''' ReadFile fills LinkIndex through AverageCostPerDay from seven consecutive 4-byte values per
	''' pump.
	''' </summary>
	Public Structure EPANET_PumpData_struct
		Dim LinkIndex As Integer
		Dim Utilization As Single ' Maxumum percent utilization
		Dim Efficiency As Single ' Efficiency at maximum utilization
		Dim kWattsPerUnit As Single  ' kilowatts / flow unit
		Dim kWatts As Single ' Average kilowatts
		Dim PeakkWatts As Single ' Peak kilowatts
		Dim AverageCostPerDay As Single
		Dim PeakEnergyUse As Single
	End Structure

	''' <summary>
	''' Nodes and Links are sized from the header counts and each element's Results from the derived
	''' step count.
	''' </summary>
	Public Structure EPANET_DynamicResults_struct
		Dim Nodes() As EPANET_NodeData_struct
		Dim Links() As EPANET_LinkData_struct
	End Structure

	''' <summary>
	''' Root of everything ReadFile parses; replaced by a new instance at the start of each call.
	''' </summary>
	Public Structure EPANETOutputFileData_struct
		Dim Prolog As EPANET_PrologSection_struct
		Dim EnergyUse() As EPANET_PumpData_struct 'numberOfPumps * 24 Byte
		Dim DynamicResults As EPANET_DynamicResults_struct
		Dim Epilog As EPANET_EPILOG_struct
	End Structure

	''' <summary>
	''' Integer code as stored in the header's WaterQualityOption field.
	''' </summary>
	Public Enum WaterQualityOption As Integer
		None = 0
		Chemical = 1
		Age = 2
		SourceTrace = 3
	End Enum

	''' <summary>
	''' Integer code as stored in the header; the two GetFlowUnitsName functions map each member to
	''' text.
	''' </summary>
	Public Enum FlowUnitsOption As Integer
		CubicFeetPerSecond = 0
		GallonsPerminute = 1
		MillionGallonsPerday = 2
		ImperialMillionGallonsPerday = 3
		AcreftPerday = 4
		litersPerSecond = 5
		litersPerMinute = 6
		megalitersPerday = 7
		cubicmetersPerHour = 8
		cubicmetersPerDay = 9
	End Enum

	''' <summary>
	''' Integer code as stored in the header's PressureUnitsOption field.
	''' </summary>
	Public Enum PressureUnitsOption As Integer
		poundsPersquareinch = 0
		Meters = 1
		kiloPascals = 2
	End Enum

	''' <summary>
	''' Integer code as stored in the header's TimeStatisticsFlag field.
	''' </summary>
	Public Enum TimeStatisticsFlag As Integer
		None = 0
		ReportTimeaveragedValues = 1
		ReportMinimumValues = 2
		ReportMaximumValues = 3
		ReportRanges = 4
	End Enum

	''' <summary>
	''' Integer link-type code read for each link in the prolog's type block.
	''' </summary>
	Public Enum enum_LinkType As Integer
		PipewithCV = 0
		Pipe = 1
		Pump = 2
		PRV = 3
		PSV = 4
		PBV = 5
		FCV = 6
		TCV = 7
		GPV = 8
	End Enum

#End Region

#Region "Public Variables and Properties"
	''' <summary>
	''' Replaced at the start of every ReadFile call, so references taken to its arrays before a new
	''' read keep pointing at the old data.
	''' </summary>
	Public Results As EPANETOutputFileData_struct
	''' <summary>
	''' Number of whole time steps found in the last file read; it also equals the length of every
	''' Results array.
	''' </summary>
	Public NrOfTimeSteps As Integer
	''' <summary>
	''' Path passed to the last ReadFile call, stored before any reading, so it is set even if the
	''' read then fails.
	''' </summary>
	Public FileName As String

#End Region

#Region "Private Variables"

	''' <summary>
	''' Byte length of the last file read, taken from the FileStream before parsing.
	''' </summary>
	Public FileSize As Integer

#End Region

#Region "Private Functions"

#End Region

#Region "Public Functions"

	''' <summary>
	''' Reads the file in two passes: FileGet fills the header structure, then the whole file is
	''' loaded into memory and parsed with the byte cursor Advance. Every block is read in file
	''' order, so the loops below cannot be reordered. Exceptions from opening or reading the file
	''' propagate to the caller.
	''' </summary>
	Sub ReadFile(ByVal WhichFileName As String)

		Dim FileContents() As Byte
		Dim TempString As String
		Dim Advance As Integer
		' Kept as a Double so the averaging divisions at the end divide by a floating-point count.
		Dim NrOfTimeSteps As Double
		Dim BytesInPrologSection As Integer
		Dim FileNumber As Integer
		Dim Temp4ByteInteger As Integer
		Dim TempSingleFloat As Single
		' FileGet needs a ValueType variable to fill, so the header is boxed here and unboxed
		' again after the read.
		Dim HeaderBuffer As System.ValueType
		Dim ThisTimeStep As Integer

		'#######################################################

		Me.Results = New EPANETOutputFileData_struct()
		Me.FileName = WhichFileName

		'Vorgehen:
		'Zunächst alle Daten des Dateikopfes (Prolog) einlesen, damit man weiß, wie viele Einträge in den einzelnen Tabellen
		'welchen Datentyp aufweisen. 4 Byte-Integers können auch als Indizes interpretiert werden.
		'
		'Pathetic FORTRAN formatting of file means reading in implicit integers from file to arrays of signed integer
		'Warning for programmers: Variable string lengths used where VB.NET can handle it more easily

		Dim fs As FileStream

		'####################### Section: Opening Output File, checking if it's a valid one ##################

		FileNumber = FreeFile()
		' Binary mode with shared access lets FileGet read the structure fields straight from the
		' start of the file.
		FileOpen(FileNumber, WhichFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

		HeaderBuffer = Me.Results.Prolog.Header
		Try
			' Reads the header fields in declaration order, with each fixed-length string taking
			' its VBFixedString size; the 15 integers and the strings total 884 bytes.
			FileGet(FileNumber, HeaderBuffer)
		Finally
			' The Finally block frees the file number even when FileGet throws, so the later
			' FileStream open is not blocked by this handle.
			FileClose(FileNumber)
		End Try
		' Unboxes the filled copy back into Results; without this step the header would stay all
		' zeros.
		Me.Results.Prolog.Header = CType(HeaderBuffer, EPANET_PrologSectionHeader)
		' Each ReDim uses count minus one as the upper bound, so a count of zero produces an empty
		' array and the matching loops below run zero times.
		ReDim Me.Results.Prolog.Data.LinkIDString(Me.Results.Prolog.Header.NrOfLinks - 1)
		ReDim Me.Results.Prolog.Data.NodeIDString(Me.Results.Prolog.Header.NrOfNodes - 1)
		ReDim Me.Results.Prolog.Data.HeadNodeIndex(Me.Results.Prolog.Header.NrOfLinks - 1) 'Integer
		ReDim Me.Results.Prolog.Data.TailNodeIndex(Me.Results.Prolog.Header.NrOfLinks - 1) 'Integer
		ReDim Me.Results.Prolog.Data.LinkType(Me.Results.Prolog.Header.NrOfLinks - 1) 'Integer
		ReDim Me.Results.Prolog.Data.TankNodeIndex(Me.Results.Prolog.Header.NrOfReservoiresAndTanks - 1) 'Integer
		ReDim Me.Results.Prolog.Data.CrossSectionOfTank(Me.Results.Prolog.Header.NrOfReservoiresAndTanks - 1) 'Single
		ReDim Me.Results.Prolog.Data.NodeElevation(Me.Results.Prolog.Header.NrOfNodes - 1) 'Single
		ReDim Me.Results.Prolog.Data.LinkLength(Me.Results.Prolog.Header.NrOfLinks - 1) 'Single
		ReDim Me.Results.Prolog.Data.LinkDiameter(Me.Results.Prolog.Header.NrOfLinks - 1) 'Single

		' Sized with the same counts as the prolog arrays, so Nodes and NodeIDString, and Links
		' and LinkIDString, have identical bounds; later loops use one array's bounds to index the
		' other.
		ReDim Me.Results.DynamicResults.Nodes(Me.Results.Prolog.Header.NrOfNodes - 1)
		ReDim Me.Results.DynamicResults.Links(Me.Results.Prolog.Header.NrOfLinks - 1)

		'#######################################################

		fs = New System.IO.FileStream(WhichFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)

		' Narrows the Long length to Integer; every offset below is an Integer index into this
		' buffer.
		Dim FileLength As Integer = CInt(fs.Length)

		FileSize = FileLength

		ReDim FileContents(FileLength - 1)
		' The whole file is held in memory; all later reads are BitConverter calls against this
		' array.
		fs.Read(FileContents, 0, FileLength)
		fs.Close()

		Dim NodeLinkIndex As Integer

		' Zero-based index where the node IDs begin; the step-count formula subtracts the same
		' 902, so both must change together.
		Advance = 902

		TempString = ""
		'########################## Section: Therein, constructing strings for NodeID, LinkID ################

		BytesInPrologSection = 45 * Me.Results.Prolog.Header.NrOfNodes + 61 * Me.Results.Prolog.Header.NrOfLinks + _
		8 * Me.Results.Prolog.Header.NrOfReservoiresAndTanks
		' 28 bytes per pump is the seven 4-byte values read in the pump loop. The extra 4 is the
		' block skipped after that loop. The BytesInPrologSection figure above counts prolog bytes:
		' 45 per node (41-byte ID stride plus elevation), 61 per link (41 plus head, tail, type,
		' length, diameter) and 8 per tank (index plus cross section).
		Dim BytesInEnergySection As Integer = 28 * Me.Results.Prolog.Header.NrOfPumps + 4 'BytesForPumpIndicesPlusEnergyValues plus another unknown four bytes at the end
		' Each step holds four 4-byte node values and eight 4-byte link values, so 16 bytes per
		' node and 32 per link.
		Dim BytesPerTimeStep As Integer = 16 * Me.Results.Prolog.Header.NrOfNodes + 32 * Me.Results.Prolog.Header.NrOfLinks
		' The 28 subtracted is the seven 4-byte epilog values read last. Example: 10 nodes, 12
		' links, 2 tanks and 1 pump give a prolog of 450 + 732 + 16 = 1198, energy 28 + 4 = 32 and
		' 544 bytes per step. A 15216-byte file then yields (15216 - 902 - 1198 - 32 - 28) \ 544 =
		' 24 steps.
		NrOfTimeSteps = (FileLength - 902 - BytesInPrologSection - BytesInEnergySection - 28) \ BytesPerTimeStep

		' Integer division counts whole steps only, so a partial step at the end of a file is
		' neither read nor averaged. The local Double of the same name shadows this field inside
		' ReadFile; only this line copies it out.
		Me.NrOfTimeSteps = CInt(NrOfTimeSteps)

		'#######################################################

		'##################### Section: IDNodes/Links of Epanet-Output-File ##################################
		For Cnt As Integer = Me.Results.DynamicResults.Nodes.GetLowerBound(0) To Me.Results.DynamicResults.Nodes.GetUpperBound(0)
			' With 24 steps this gives indices 0 to 23, and step k of the loop below is stored at
			' k - 1; zero steps gives an empty array.
			ReDim Me.Results.DynamicResults.Nodes(Cnt).Results(CInt(NrOfTimeSteps - 1))
		Next

		For Cnt As Integer = Me.Results.DynamicResults.Links.GetLowerBound(0) To Me.Results.DynamicResults.Links.GetUpperBound(0)
			ReDim Me.Results.DynamicResults.Links(Cnt).Results(CInt(NrOfTimeSteps - 1))
		Next

		If Me.Results.Prolog.Header.NrOfPumps > 0 Then
			' With no pumps, EnergyUse stays Nothing, so callers must check it before indexing.
			ReDim Me.Results.EnergyUse(Me.Results.Prolog.Header.NrOfPumps - 1)
		End If

		For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
			' Min starts at the largest Single and Max at the most negative one, so the first
			' value read replaces both; an element with no steps keeps these sentinels.
			Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Demand = Single.MaxValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Demand = Single.MinValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Head = Single.MaxValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Head = Single.MinValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Pressure = Single.MaxValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Pressure = Single.MinValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Quality = Single.MaxValue
			Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Quality = Single.MinValue
			' The averages start at zero because they hold running sums until the division after
			' the step loop.
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Demand = 0
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Head = 0
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Pressure = 0
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Quality = 0
		Next

		Dim j As Integer

		'Two sequences:
		'On one hand, identify Node- and Link-IDStrings
		'On the other, identify index of Head/TailNodes for links

		'Researching potential nodeID: OK for nodes.

		For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
			TempString = ""
			' Each byte becomes one character through ChrW, so every ID is exactly 41 characters
			' and keeps any padding bytes. Trim before comparing or displaying.
			For j = Advance To Advance + 40
				TempString &= ChrW(FileContents(j))
			Next
			Me.Results.Prolog.Data.NodeIDString(Cnt) = TempString
			Me.Results.DynamicResults.Nodes(Cnt).ID = TempString
			' Each ID takes 41 bytes. This stride is what the byte totals above are built on, so
			' the read width, the stride and those totals must change together.
			Advance += 41
		Next

		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			' Same sentinel setup for links, so the first step's values set every tracked minimum
			' and maximum.
			Me.Results.DynamicResults.Links(Cnt).Results_Min.AverageQuality = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.AverageQuality = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.Flow = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.Flow = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.FrictionFactor = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.FrictionFactor = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.Headloss1000 = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.Headloss1000 = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.ReactionRate = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.ReactionRate = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.Roughness = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.Roughness = Single.MinValue
			Me.Results.DynamicResults.Links(Cnt).Results_Min.Velocity = Single.MaxValue
			Me.Results.DynamicResults.Links(Cnt).Results_Max.Velocity = Single.MinValue
		Next

		' Link IDs follow the node IDs directly and use the same 41-byte width and
		' byte-to-character mapping.
		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			TempString = ""
			For j = Advance To Advance + 40

				TempString &= ChrW(FileContents(j))
			Next
			Me.Results.Prolog.Data.LinkIDString(Cnt) = TempString
			Me.Results.DynamicResults.Links(Cnt).ID = TempString
			Advance += 41
		Next
		'Some basic data starts here: e.g. IndexHeadNode, IndexTailNodes, LinkType, TankNode, CrosssectionOfTank,...

		Dim Advanced As Integer = 4
		' Advanced is the width of one value: every numeric field in this file is 4 bytes wide,
		' and these blocks must be read in exactly this order: head, tail, type, tank index, tank
		' cross section, elevation, length, diameter, pumps.
		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			' BitConverter reads the four bytes in the platform's byte order, which is
			' little-endian on common hardware.
			NodeLinkIndex = System.BitConverter.ToInt32(FileContents, Advance)
			Me.Results.Prolog.Data.HeadNodeIndex(Cnt) = NodeLinkIndex
			' The node index is stored exactly as read, with no offset applied, so check its base
			' before using it to index Nodes.
			Me.Results.DynamicResults.Links(Cnt).IndexHeadNode = NodeLinkIndex
			Advance += Advanced
		Next

		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			NodeLinkIndex = System.BitConverter.ToInt32(FileContents, Advance)
			Me.Results.Prolog.Data.TailNodeIndex(Cnt) = NodeLinkIndex
			Me.Results.DynamicResults.Links(Cnt).IndexTailNode = NodeLinkIndex
			Advance += Advanced
		Next

		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			NodeLinkIndex = System.BitConverter.ToInt32(FileContents, Advance)
			' The cast does not validate the code; the raw value is also kept in Links(Cnt).Type.
			Me.Results.Prolog.Data.LinkType(Cnt) = CType(NodeLinkIndex, enum_LinkType)
			Me.Results.DynamicResults.Links(Cnt).Type = NodeLinkIndex
			Advance += Advanced
		Next

		' Tank blocks follow the link types; with zero tanks both loops are skipped and Advance
		' does not move.
		For Cnt As Integer = Me.Results.Prolog.Data.TankNodeIndex.GetLowerBound(0) To Me.Results.Prolog.Data.TankNodeIndex.GetUpperBound(0)
			NodeLinkIndex = System.BitConverter.ToInt32(FileContents, Advance)
			Me.Results.Prolog.Data.TankNodeIndex(Cnt) = NodeLinkIndex
			Advance += Advanced
		Next

		For Cnt As Integer = Me.Results.Prolog.Data.CrossSectionOfTank.GetLowerBound(0) To Me.Results.Prolog.Data.CrossSectionOfTank.GetUpperBound(0)
			TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
			Me.Results.Prolog.Data.CrossSectionOfTank(Cnt) = TempSingleFloat
			Advance += Advanced
		Next

		' Elevations come after the tank data and are copied both to the prolog array and to each
		' node.
		For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
			TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
			Me.Results.Prolog.Data.NodeElevation(Cnt) = TempSingleFloat
			Me.Results.DynamicResults.Nodes(Cnt).Elevation = TempSingleFloat
			Advance += Advanced
		Next
		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
			Me.Results.Prolog.Data.LinkLength(Cnt) = TempSingleFloat
			Me.Results.DynamicResults.Links(Cnt).Length = TempSingleFloat
			Advance += Advanced
		Next
		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
			Me.Results.Prolog.Data.LinkDiameter(Cnt) = TempSingleFloat
			Me.Results.DynamicResults.Links(Cnt).Diameter = TempSingleFloat
			Advance += Advanced
		Next

		' Each pump is one 28-byte record read field by field, a link index and six Singles,
		' matching the 28 per pump in BytesInEnergySection.
		If Me.Results.Prolog.Header.NrOfPumps > 0 Then
			For Cnt As Integer = 0 To Me.Results.Prolog.Header.NrOfPumps - 1
				Temp4ByteInteger = System.BitConverter.ToInt32(FileContents, Advance)

				Me.Results.EnergyUse(Cnt).LinkIndex = Temp4ByteInteger
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).Utilization = TempSingleFloat
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).Efficiency = TempSingleFloat
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).kWattsPerUnit = TempSingleFloat
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).kWatts = TempSingleFloat
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).PeakkWatts = TempSingleFloat
				Advance += Advanced
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.EnergyUse(Cnt).AverageCostPerDay = TempSingleFloat
				Advance += Advanced
			Next
		End If

		' These 4 bytes are counted in BytesInEnergySection, so the first timestep starts right
		' after them.
		Advance += 4 'skip 4 unknown bytes at end of epanet report section

		'### Start of dynamic values for nodes/links
		For ThisTimeStep = 1 To CInt(NrOfTimeSteps)
			' Values are grouped by quantity within a step, not by element. With 10 nodes and a
			' step starting at S, the head of node 3 is at S + 40 + 12.
			For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Demand = TempSingleFloat
				' Passing array-element fields ByRef to Object parameters makes VB copy the boxed
				' results back into the Single fields after the call, so Results_Min and
				' Results_Max are updated.
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Demand, _
					Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Demand, Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Demand)
				' Adds to the running sum that becomes the average once all steps have been read.
				Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Demand += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Head = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Head, _
					Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Head, Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Head)
				Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Head += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Pressure = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Pressure, _
					Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Pressure, Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Pressure)
				Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Pressure += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Quality = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Nodes(Cnt).Results(ThisTimeStep - 1).Quality, _
					Me.Results.DynamicResults.Nodes(Cnt).Results_Min.Quality, Me.Results.DynamicResults.Nodes(Cnt).Results_Max.Quality)
				Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Quality += TempSingleFloat
				Advance += Advanced
			Next

			' The link blocks start directly after the last node quality, in the same order as the
			' fields of EPANET_LinkResults_struct.
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Flow = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Flow, _
					Me.Results.DynamicResults.Links(Cnt).Results_Min.Flow, Me.Results.DynamicResults.Links(Cnt).Results_Max.Flow)
				Me.Results.DynamicResults.Links(Cnt).Results_Average.Flow += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Velocity = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Velocity, Me.Results.DynamicResults.Links(Cnt).Results_Min.Velocity, Me.Results.DynamicResults.Links(Cnt).Results_Max.Velocity)
				Me.Results.DynamicResults.Links(Cnt).Results_Average.Velocity += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Headloss1000 = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Headloss1000, Me.Results.DynamicResults.Links(Cnt).Results_Min.Headloss1000, Me.Results.DynamicResults.Links(Cnt).Results_Max.Headloss1000)
				Me.Results.DynamicResults.Links(Cnt).Results_Average.Headloss1000 += TempSingleFloat
				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).AverageQuality = TempSingleFloat
				Me.CheckMinMaxValues(Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).AverageQuality, Me.Results.DynamicResults.Links(Cnt).Results_Min.AverageQuality, Me.Results.DynamicResults.Links(Cnt).Results_Max.AverageQuality)
				Me.Results.DynamicResults.Links(Cnt).Results_Average.AverageQuality += TempSingleFloat
				Advance += Advanced
			Next

			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).StatusCode = TempSingleFloat
				Advance += Advanced
			Next

			' These three blocks add to the running sums but do not call CheckMinMaxValues.
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).Roughness = TempSingleFloat
				Me.Results.DynamicResults.Links(Cnt).Results_Average.Roughness += TempSingleFloat

				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).ReactionRate = TempSingleFloat
				Me.Results.DynamicResults.Links(Cnt).Results_Average.ReactionRate += TempSingleFloat

				Advance += Advanced
			Next
			For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
				TempSingleFloat = System.BitConverter.ToSingle(FileContents, Advance)
				Me.Results.DynamicResults.Links(Cnt).Results(ThisTimeStep - 1).FrictionFactor = TempSingleFloat
				Me.Results.DynamicResults.Links(Cnt).Results_Average.FrictionFactor += TempSingleFloat

				Advance += Advanced
			Next
		Next

		' Turns the sums into means. With zero steps the sums stay 0, and dividing by a zero
		' Double gives NaN in every average.
		For Cnt As Integer = Me.Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Me.Results.Prolog.Data.NodeIDString.GetUpperBound(0)
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Demand /= NrOfTimeSteps
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Head /= NrOfTimeSteps
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Pressure /= NrOfTimeSteps
			Me.Results.DynamicResults.Nodes(Cnt).Results_Average.Quality /= NrOfTimeSteps
		Next

		For Cnt As Integer = Me.Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Me.Results.Prolog.Data.LinkIDString.GetUpperBound(0)
			Me.Results.DynamicResults.Links(Cnt).Results_Average.AverageQuality /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.Flow /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.FrictionFactor /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.Headloss1000 /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.ReactionRate /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.Roughness /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.StatusCode /= NrOfTimeSteps
			Me.Results.DynamicResults.Links(Cnt).Results_Average.Velocity /= NrOfTimeSteps
		Next

		' The epilog is read right after the last whole step, so these values land on the file's
		' final 28 bytes only if no partial step follows.
		Me.Results.Epilog.AverageBulkReactionRate = System.BitConverter.ToSingle(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.AverageWallReactionRate = System.BitConverter.ToSingle(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.AverageTankReactionRate = System.BitConverter.ToSingle(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.AverageSourceInflowRate = System.BitConverter.ToSingle(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.NumberOfReportingPeriods = System.BitConverter.ToInt32(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.WarningFlags = System.BitConverter.ToInt32(FileContents, Advance)
		Advance += Advanced
		Me.Results.Epilog.MagicNumber = System.BitConverter.ToInt32(FileContents, Advance)
		Advance += Advanced
		' A mismatch is reported in a modal message box and the method still returns normally with
		' all parsed data kept.
		If Me.Results.Prolog.Header.MagicNumber <> Me.Results.Epilog.MagicNumber Then
			MsgBox("WARNUNG: Eingelesene Prüfzahlen stimmen nicht überein! Dies deutet möglicherweise auf eine fehlerhafte Binärdatei hin!", _
			MsgBoxStyle.Critical)
		End If
	End Sub

	''' <summary>
	''' Returns the short unit code for a flow option; a value outside the enum leaves the initial
	''' empty string.
	''' </summary>
	Public Function GetFlowUnitsNameAbbreviated(ByVal WhichUnits As FlowUnitsOption) As String
		Dim ReturnVar As String

		ReturnVar = ""
		Select Case WhichUnits
			Case FlowUnitsOption.AcreftPerday
				ReturnVar = "AFD"
			Case FlowUnitsOption.CubicFeetPerSecond
				ReturnVar = "CFS"
			Case FlowUnitsOption.cubicmetersPerDay
				ReturnVar = "CMD"
			Case FlowUnitsOption.cubicmetersPerHour
				ReturnVar = "CMH"
			Case FlowUnitsOption.GallonsPerminute
				ReturnVar = "GPM"
			Case FlowUnitsOption.ImperialMillionGallonsPerday
				ReturnVar = "IMGD"
			Case FlowUnitsOption.litersPerMinute
				ReturnVar = "LPM"
			Case FlowUnitsOption.litersPerSecond
				ReturnVar = "LPS"
			Case FlowUnitsOption.megalitersPerday
				ReturnVar = "MLD"
			Case FlowUnitsOption.MillionGallonsPerday
				ReturnVar = "MGD"
		End Select
		Return ReturnVar
	End Function

	''' <summary>
	''' Returns a readable unit label with the same coverage as the abbreviated version; values
	''' outside the enum give an empty string.
	''' </summary>
	Public Function GetFlowUnitsNameLong(ByVal WhichUnits As FlowUnitsOption) As String
		Dim ReturnVar As String

		ReturnVar = ""
		Select Case WhichUnits
			Case FlowUnitsOption.AcreftPerday
				ReturnVar = "Acre feet / day"
			Case FlowUnitsOption.CubicFeetPerSecond
				ReturnVar = "Cubic feet / second"
			Case FlowUnitsOption.cubicmetersPerDay
				ReturnVar = "m3/d"
			Case FlowUnitsOption.cubicmetersPerHour
				ReturnVar = "m3/h"
			Case FlowUnitsOption.GallonsPerminute
				ReturnVar = "Gallons / minute"
			Case FlowUnitsOption.ImperialMillionGallonsPerday
				ReturnVar = "Imperial mill. gallons / day"
			Case FlowUnitsOption.litersPerMinute
				ReturnVar = "Liter / Minute"
			Case FlowUnitsOption.litersPerSecond
				ReturnVar = "Liter / Sekunde"
			Case FlowUnitsOption.megalitersPerday
				ReturnVar = "Megaliter/d"
			Case FlowUnitsOption.MillionGallonsPerday
				ReturnVar = "Million gallons / day"
		End Select
		Return ReturnVar

	End Function

#End Region

#Region "Private Subs"

	''' <summary>
	''' Both parameters are ByRef Objects, so the comparisons are late-bound and need Option Strict
	''' Off. The two checks are independent, so a first value of 3.5 against the sentinels sets both
	''' Max and Min to 3.5.
	''' </summary>
	Private Sub CheckMinMaxValues(ByRef ValueToCheck As Object, ByRef MinValue As Object, ByRef MaxValue As Object)
		'Ref-objects: change in caller
		If ValueToCheck > MaxValue Then
			MaxValue = ValueToCheck
		End If
		If ValueToCheck < MinValue Then
			MinValue = ValueToCheck
		End If
	End Sub


#End Region


End Class
End Namespace
#End Region
