' Loads a binary EPANET output file into memory in one call to ReadFile, which fills the public
' Results structure, FileName and FileSize. The fixed header is read first with FileGet into a
' structure whose field order and fixed string lengths define its bytes. Its node, link, tank and
' pump counts then size every array and every section length. The whole file is then read again as
' a byte array and walked with one running offset through the ID strings, network properties, pump
' records, all reporting periods and the closing epilog, after which the magic numbers at both
' ends are compared.
Imports System.Runtime.InteropServices

Namespace EPANET_App
''' <summary>
''' Holds the results of the last file read; each ReadFile call replaces Results, FileName and
''' FileSize, so callers read these fields after the call returns.
''' </summary>
Public Class _EPANETReaderClass

    ''' <summary>
    ''' The node and link arrays under DynamicResults share index order with the prolog ID arrays,
    ''' so index i names the same node or link in both.
    ''' </summary>
    Public Results As EPANETOutputFileData_struct
    Public FileName As String
    ''' <summary>
    ''' Byte length of the whole file, which also drives the count of reporting periods.
    ''' </summary>
    Public FileSize As Integer

    ''' <summary>
    ''' Reads strictly in sequence: each section's start follows from the sizes of all earlier
    ''' sections, so the header counts must match the file's layout or every later value comes from
    ''' the wrong offset. A file shorter than the computed sections makes the byte indexing or
    ''' BitConverter throw, leaving Results partly filled.
    ''' </summary>
    Public Sub ReadFile(ByVal WhichFileName As String)
        ' Starting from a fresh structure drops arrays from an earlier call, so nothing from a
        ' previous file survives, even in a section this file lacks, such as EnergyUse when there
        ' are no pumps.
        Results = New EPANETOutputFileData_struct

        FileName = WhichFileName

        Dim intSizeOfPrologData As Integer
        Dim intLength As Integer

        'Read Prolog
        Dim fn As Integer = FreeFile()
        ' The header goes through the Visual Basic file functions because FileGet can fill a
        ' structure with fixed-length strings directly; Finally closes the handle even if FileGet
        ' throws.
        FileOpen(fn, WhichFileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared, -1)
        Try
            ' Record number -1 reads at the current position, the start of the just-opened file,
            ' filling fields in declaration order of EPANET_PrologSectionHeader.
            FileGet(fn, Results.Prolog.Header, -1)
        Finally
            FileClose(fn)
        End Try

        ' Every array gets an upper bound of count - 1, so a count of zero gives an empty array
        ' and the matching read loops below run no times.
        ReDim Results.Prolog.Data.LinkIDString(Results.Prolog.Header.NrOfLinks - 1)
        ReDim Results.Prolog.Data.NodeIDString(Results.Prolog.Header.NrOfNodes - 1)
        ReDim Results.Prolog.Data.HeadNodeIndex(Results.Prolog.Header.NrOfLinks - 1)
        ReDim Results.Prolog.Data.TailNodeIndex(Results.Prolog.Header.NrOfLinks - 1)
        ReDim Results.Prolog.Data.LinkType(Results.Prolog.Header.NrOfLinks - 1)
        ReDim Results.Prolog.Data.TankNodeIndex(Results.Prolog.Header.NrOfReservoiresAndTanks - 1)
        ReDim Results.Prolog.Data.CrossSectionOfTank(Results.Prolog.Header.NrOfReservoiresAndTanks - 1)
        ReDim Results.Prolog.Data.NodeElevation(Results.Prolog.Header.NrOfNodes - 1)
        ReDim Results.Prolog.Data.LinkLength(Results.Prolog.Header.NrOfLinks - 1)
        ReDim Results.Prolog.Data.LinkDiameter(Results.Prolog.Header.NrOfLinks - 1)

        ReDim Results.DynamicResults.Nodes(Results.Prolog.Header.NrOfNodes - 1)
        ReDim Results.DynamicResults.Links(Results.Prolog.Header.NrOfLinks - 1)
        ' Only this array is guarded: with no pumps EnergyUse stays Nothing, so callers must check
        ' it before indexing.
        If Results.Prolog.Header.NrOfPumps > 0 Then ReDim Results.EnergyUse(Results.Prolog.Header.NrOfPumps - 1)

        ' The file is opened a second time and read whole; all later values are decoded from this
        ' byte array by offset, not from a stream. ReadWrite sharing lets it be read while another
        ' process holds it open for writing.
        Dim Fileinfo As New IO.FileStream(WhichFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
        intLength = CInt(Fileinfo.Length)
        FileSize = intLength
        Dim FileData(intLength - 1) As Byte
        Fileinfo.Read(FileData, 0, intLength)
        Fileinfo.Close()

        Dim intBuf As Integer
        Dim fltBuf As Single
        Dim i As Integer
        Dim j As Integer
        Dim intCounter As Integer

        ' Running byte offset into FileData, advanced after every value; node IDs start at byte
        ' 902, the same constant taken off the file length when counting periods.
        Dim intStartIndex As Integer = 902
        Dim strIDText As String = ""
        Dim ValueSize As Integer
        Dim intSizeOfDynamicOutCell As Integer
        Dim intSizeOfEnergyUse As Integer

        'Size of Report:
        Dim intSummeZeitschritte As Integer
        ' Prolog bytes per element: a node has a 41-byte ID and a 4-byte elevation (45), a link a
        ' 41-byte ID plus head node, tail node, type, length and diameter at 4 bytes each (61),
        ' and a tank an index and a cross-section (8). For 10 nodes, 12 links and 2 tanks: 450 +
        ' 732 + 16 = 1198.
        intSizeOfPrologData = (45 * Results.Prolog.Header.NrOfNodes) + _
                    (61 * Results.Prolog.Header.NrOfLinks) + _
                    (8 * Results.Prolog.Header.NrOfReservoiresAndTanks)

        ' Each pump record is seven 4-byte values (28 bytes); the extra 4 is the value skipped
        ' after the pump records as ENDTOKEN, present even with no pumps. Three pumps give 3 × 28
        ' + 4 = 88.
        intSizeOfEnergyUse = (28 * Results.Prolog.Header.NrOfPumps) + 4

        ' One period holds four node values (demand, head, pressure, quality) and eight link
        ' values at 4 bytes each, so 16 per node and 32 per link; 10 nodes and 12 links give 160 +
        ' 384 = 544.
        intSizeOfDynamicOutCell = (16 * Results.Prolog.Header.NrOfNodes) + _
        (32 * Results.Prolog.Header.NrOfLinks)

        ' The number of reporting periods is what remains after the fixed sections, divided by one
        ' period's size; integer division leaves out a partial period at the end. The 28 is the
        ' seven 4-byte epilog values. For example, 902 + 1198 + 88 + 28 + 3 × 544 = 3848 bytes
        ' gives 3 periods.
        intSummeZeitschritte = (intLength - 902 - _
                                intSizeOfPrologData - _
                                intSizeOfEnergyUse - _
                                28 _
                                ) \ _
            intSizeOfDynamicOutCell

        ' Each ID takes a fixed 41 bytes and each byte becomes one character through ChrW with no
        ' trimming, so padding bytes remain part of the stored string.
        For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
            strIDText = ""
            ' Runs 41 times, from intStartIndex to intStartIndex + 40 inclusive.
            For j = intStartIndex To intStartIndex + 40
                strIDText = strIDText & ChrW(FileData(j))
            Next
            Results.Prolog.Data.NodeIDString(i) = strIDText
            Results.DynamicResults.Nodes(i).ID = strIDText
            intStartIndex += 41
        Next

        ' Link IDs follow directly after the last node ID with the same 41-byte layout.
        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            strIDText = ""
            For j = intStartIndex To intStartIndex + 40
                strIDText = strIDText & ChrW(FileData(j))
            Next
            Results.Prolog.Data.LinkIDString(i) = strIDText
            Results.DynamicResults.Links(i).ID = strIDText

            intStartIndex += 41
        Next

        ValueSize = 4

        ' From here every value is 4 bytes, and the file stores each property as a block covering
        ' all links before the next property begins, not one record per link; that is why each
        ' property has its own loop in this fixed order.
        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            intBuf = System.BitConverter.ToInt32(FileData, intStartIndex)
            Results.Prolog.Data.HeadNodeIndex(i) = intBuf
            Results.DynamicResults.Links(i).IndexHeadNode = intBuf
            intStartIndex += ValueSize
        Next

        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            intBuf = System.BitConverter.ToInt32(FileData, intStartIndex)
            Results.Prolog.Data.TailNodeIndex(i) = intBuf
            Results.DynamicResults.Links(i).IndexTailNode = intBuf
            intStartIndex += ValueSize
        Next

        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            intBuf = System.BitConverter.ToInt32(FileData, intStartIndex)
            ' The code is stored twice: cast to enum_LinkType in the prolog and kept as a raw
            ' integer in the link record. The cast does no range check, so an unknown code is kept
            ' as its number.
            Results.Prolog.Data.LinkType(i) = CType(intBuf, _EPANETReaderClass.enum_LinkType)
            Results.DynamicResults.Links(i).Type = intBuf
            intStartIndex += ValueSize
        Next


        ' Tank entries hold indices into the node list and are not copied into the node records.
        For i = Results.Prolog.Data.TankNodeIndex.GetLowerBound(0) To Results.Prolog.Data.TankNodeIndex.GetUpperBound(0)
            intBuf = System.BitConverter.ToInt32(FileData, intStartIndex)
            Results.Prolog.Data.TankNodeIndex(i) = intBuf
            intStartIndex += ValueSize
        Next

        For i = Results.Prolog.Data.CrossSectionOfTank.GetLowerBound(0) To Results.Prolog.Data.CrossSectionOfTank.GetUpperBound(0)
            fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
            Results.Prolog.Data.CrossSectionOfTank(i) = fltBuf
            intStartIndex += ValueSize
        Next

        ' Elevations are per node, so this loop walks the node range though it sits among the link
        ' property blocks.
        For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
            fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
            Results.Prolog.Data.NodeElevation(i) = fltBuf
            Results.DynamicResults.Nodes(i).Elevation = fltBuf
            intStartIndex += ValueSize
        Next

        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
            Results.Prolog.Data.LinkLength(i) = fltBuf
            Results.DynamicResults.Links(i).Length = fltBuf
            intStartIndex += ValueSize
        Next

        For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
            fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
            Results.Prolog.Data.LinkDiameter(i) = fltBuf
            Results.DynamicResults.Links(i).Diameter = fltBuf
            intStartIndex += ValueSize
        Next

        'Pumps
        If Results.Prolog.Header.NrOfPumps > 0 Then
            ' Pump records are stored per pump, not per property: link index, utilization,
            ' efficiency, kW per unit, kW, peak kW and average cost per day, each 4 bytes.
            ' LinkIndex is kept exactly as read, with no shift to a zero-based index.
            For i = 0 To Results.Prolog.Header.NrOfPumps - 1
                intBuf = System.BitConverter.ToInt32(FileData, intStartIndex)
                Results.EnergyUse(i).LinkIndex = intBuf
                intStartIndex += ValueSize

                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).Utilization = fltBuf
                intStartIndex += ValueSize

                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).Efficiency = fltBuf
                intStartIndex += ValueSize


                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).kWattsPerUnit = fltBuf
                intStartIndex += ValueSize

                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).kWatts = fltBuf
                intStartIndex += ValueSize

                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).PeakkWatts = fltBuf
                intStartIndex += ValueSize

                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.EnergyUse(i).AverageCostPerDay = fltBuf
                intStartIndex += ValueSize
            Next
        End If
        ' Skipped whether or not there are pumps, matching the + 4 in intSizeOfEnergyUse; without
        ' it every period value would be read from 4 bytes too early.
        intStartIndex += ValueSize 'ENDTOKEN

        ' Each period writes into the same node and link fields, so afterwards they hold only the
        ' last complete period's values; with zero periods they keep their default of zero.
        For intCounter = 1 To intSummeZeitschritte

            'Demand(s)
            For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
                ' Within a period the node values come as four blocks of NrOfNodes values, then
                ' the link values as eight blocks of NrOfLinks; the loop order must match or
                ' values land in the wrong field.
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Nodes(i).Demand = fltBuf
                intStartIndex += ValueSize
            Next i

            For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Nodes(i).Head = fltBuf
                intStartIndex += ValueSize
            Next i

            'Pressure(s)
            For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Nodes(i).Pressure = fltBuf
                intStartIndex += ValueSize
            Next i

            'Quality(s)
            For i = Results.Prolog.Data.NodeIDString.GetLowerBound(0) To Results.Prolog.Data.NodeIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Nodes(i).Quality = fltBuf
                intStartIndex += ValueSize
            Next i

            'Link Flows
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).Flow = fltBuf
                intStartIndex += ValueSize
            Next

            'Link Velocity
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).Velocity = fltBuf
                intStartIndex += ValueSize
            Next

            'Link Headloss
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).Headloss1000 = fltBuf
                intStartIndex += ValueSize
            Next

            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).AverageQuality = fltBuf
                intStartIndex += ValueSize
            Next

            'Flow Status
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                ' Kept as Single, the way it is stored in the file, so callers compare it as a
                ' floating-point number.
                Results.DynamicResults.Links(i).StatusCode = fltBuf
                intStartIndex += ValueSize
            Next

            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).Roughness = fltBuf
                intStartIndex += ValueSize
            Next

            'Reaction Rate
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).ReactionRate = fltBuf
                intStartIndex += ValueSize
            Next

            'Friction Factor
            For i = Results.Prolog.Data.LinkIDString.GetLowerBound(0) To Results.Prolog.Data.LinkIDString.GetUpperBound(0)
                fltBuf = System.BitConverter.ToSingle(FileData, intStartIndex)
                Results.DynamicResults.Links(i).FrictionFactor = fltBuf
                intStartIndex += ValueSize
            Next
        Next

        'Epilog
        Results.Epilog.AverageBulkReactionRate = System.BitConverter.ToSingle(FileData, intStartIndex)
        intStartIndex += ValueSize
        Results.Epilog.AverageWallReactionRate = System.BitConverter.ToSingle(FileData, intStartIndex)
        intStartIndex += ValueSize
        Results.Epilog.AverageTankReactionRate = System.BitConverter.ToSingle(FileData, intStartIndex)
        intStartIndex += ValueSize
        Results.Epilog.AverageSourceInflowRate = System.BitConverter.ToSingle(FileData, intStartIndex)
        intStartIndex += ValueSize
        ' Kept as read; the loop above uses the count derived from the file length, and the two
        ' are not compared.
        Results.Epilog.NumberOfReportingPeriods = System.BitConverter.ToInt32(FileData, intStartIndex)
        intStartIndex += ValueSize
        Results.Epilog.WarningFlags = System.BitConverter.ToInt32(FileData, intStartIndex)
        intStartIndex += ValueSize
        ' Read last, so its offset depends on every earlier section; if any size or the period
        ' count is off, another value is read here and the check below fails.
        Results.Epilog.MagicNumber = System.BitConverter.ToInt32(FileData, intStartIndex)
        intStartIndex += ValueSize

        ' The warning shows only when the two check numbers differ. Loading is not stopped, and
        ' Results keeps what was read.
        If Results.Prolog.Header.MagicNumber <> Results.Epilog.MagicNumber Then
            MsgBox("WARNUNG: Eingelesene Prüfzahlen stimmen nicht überein! Dies deutet möglicherweise auf eine fehlerhafte Binärdatei hin!", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Container for one file: prolog, pump energy records, the last period's node and link values,
    ''' and the epilog.
    ''' </summary>
    Public Structure EPANETOutputFileData_struct
        Public Prolog As EPANET_PrologSection_struct
        Public EnergyUse() As EPANET_PumpData_struct
        Public DynamicResults As EPANET_DynamicResults_struct
        Public Epilog As EPANET_EPILOG_struct
    End Structure

    ''' <summary>
    ''' Sized from the header counts and indexed like the prolog ID arrays.
    ''' </summary>
    Public Structure EPANET_DynamicResults_struct
        Public Nodes() As EPANET_NodeData_struct
        Public Links() As EPANET_LinkData_struct
    End Structure

    ''' <summary>
    ''' The seven 4-byte values at the end of the file, the 28 bytes subtracted when counting
    ''' periods; field order matches the read order in ReadFile.
    ''' </summary>
    Public Structure EPANET_EPILOG_struct
        Public AverageBulkReactionRate As Single
        Public AverageWallReactionRate As Single
        Public AverageTankReactionRate As Single
        Public AverageSourceInflowRate As Single
        Public NumberOfReportingPeriods As Integer
        Public WarningFlags As Integer
        Public MagicNumber As Integer
    End Structure

    ''' <summary>
    ''' Numbers match the integer link type codes read from the file; ReadFile casts those codes
    ''' into this enum.
    ''' </summary>
    Public Enum enum_LinkType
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

    ''' <summary>
    ''' Like the other option enums, its underlying type is Integer, so FileGet reads each header
    ''' option as a 4-byte value.
    ''' </summary>
    Public Enum FlowUnitsOption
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

    Public Enum PressureUnitsOption
        poundsPersquareinch = 0
        Meters = 1
        kiloPascals = 2
    End Enum

    Public Enum TimeStatisticsFlag
        None = 0
        ReportTimeaveragedValues = 1
        ReportMinimumValues = 2
        ReportMaximumValues = 3
        ReportRanges = 4
    End Enum

    Public Enum WaterQualityOption
        None = 0
        Chemical = 1
        Age = 2
        SourceTrace = 3
    End Enum

    ''' <summary>
    ''' ID, length, diameter, type and end nodes are set once from the prolog; the other fields are
    ''' overwritten each reporting period.
    ''' </summary>
    Public Structure EPANET_LinkData_struct
        Public ID As String
        Public Length As Single
        Public Diameter As Single
        Public Flow As Single
        Public Type As Integer
        Public Velocity As Single
        Public Headloss1000 As Single
        Public AverageQuality As Single
        Public StatusCode As Single
        Public Roughness As Single
        Public ReactionRate As Single
        Public FrictionFactor As Single
        Public IndexHeadNode As Integer
        Public IndexTailNode As Integer
    End Structure

    ''' <summary>
    ''' ID and elevation come from the prolog; demand, head, pressure and quality are overwritten
    ''' each reporting period.
    ''' </summary>
    Public Structure EPANET_NodeData_struct
        Public ID As String
        Public Elevation As Single
        Public Demand As Single
        Public Head As Single 'HGL
        Public Pressure As Single
        Public Quality As Single
    End Structure

    ''' <summary>
    ''' Filled by ReadFile byte by byte rather than through FileGet; arrays of one kind share an
    ''' index, by node, by link or by tank.
    ''' </summary>
    <Serializable()>
    Public Structure EPANET_PrologSectionData
        <VBFixedString(41)> Public NodeIDString() As String
        <VBFixedString(41)> Public LinkIDString() As String
        Public HeadNodeIndex() As Integer
        Public TailNodeIndex() As Integer
        Public LinkType() As enum_LinkType
        Public TankNodeIndex() As Integer
        Public CrossSectionOfTank() As Single
        Public NodeElevation() As Single
        Public LinkLength() As Single
        Public LinkDiameter() As Single
    End Structure

    ''' <summary>
    ''' Field order and fixed string lengths define how FileGet reads the header: fifteen 4-byte
    ''' values followed by strings of 80, 80, 80, 260, 260, 32 and 32 characters.
    ''' </summary>
    <Serializable()>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure EPANET_PrologSectionHeader
        ''' <summary>
        ''' Compared with Epilog.MagicNumber at the end of ReadFile.
        ''' </summary>
        <FieldOffset(0)> Public MagicNumber As Integer
        <FieldOffset(4)> Public Version As Integer
        ''' <summary>
        ''' These counts size every array and section length in ReadFile; a wrong count shifts all
        ''' later offsets.
        ''' </summary>
        <FieldOffset(8)> Public NrOfNodes As Integer
        <FieldOffset(12)> Public NrOfReservoiresAndTanks As Integer
        <FieldOffset(16)> Public NrOfLinks As Integer
        <FieldOffset(20)> Public NrOfPumps As Integer
        <FieldOffset(24)> Public NrOfValves As Integer
        <FieldOffset(28)> Public WaterQualityOption As WaterQualityOption
        <FieldOffset(32)> Public IndexNodeSourceTracing As Integer
        <FieldOffset(36)> Public FlowUnitsOption As FlowUnitsOption
        <FieldOffset(40)> Public PressureUnitsOption As PressureUnitsOption
        <FieldOffset(44)> Public TimeStatisticsFlag As TimeStatisticsFlag
        <FieldOffset(48)> Public ReportingStartTime As Integer
        <FieldOffset(52)> Public ReportingTimeStep As Integer
        <FieldOffset(56)> Public SimulationDuration As Integer
        <VBFixedString(80), FieldOffset(60)> Public ProblemTitle1 As String
        <VBFixedString(80), FieldOffset(140)> Public ProblemTitle2 As String
        <VBFixedString(80), FieldOffset(220)> Public ProblemTitle3 As String
        <VBFixedString(260), FieldOffset(300)> Public NameOfInputFile As String
        <VBFixedString(260), FieldOffset(560)> Public NameOfReportFile As String
        <VBFixedString(32), FieldOffset(820)> Public NameOfChemical As String
        <VBFixedString(32), FieldOffset(852)> Public ChemicalConcentrationUnits As String
    End Structure

    ''' <summary>
    ''' Header is filled by FileGet, Data from the byte array.
    ''' </summary>
    Public Structure EPANET_PrologSection_struct
        Public Header As EPANET_PrologSectionHeader
        Public Data As EPANET_PrologSectionData
    End Structure

    ''' <summary>
    ''' Filled from the seven per-pump values in ReadFile, in field order from LinkIndex to
    ''' AverageCostPerDay.
    ''' </summary>
    Public Structure EPANET_PumpData_struct
        Public LinkIndex As Integer
        Public Utilization As Single
        Public Efficiency As Single
        Public kWattsPerUnit As Single
        Public kWatts As Single
        Public PeakkWatts As Single
        Public AverageCostPerDay As Single
        Public PeakEnergyUse As Single
    End Structure
End Class
End Namespace
