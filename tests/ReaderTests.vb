Imports System.IO
Imports EPANET_Interpreter
Imports Xunit

Public Class ReaderTests

    <Fact>
    Public Sub OpeningAResultFileFillsTheHeaderLabels()
        Dim FileName As String = ResultFile.Write(Path.GetTempFileName())
        Using MainWindow As New Form1
            MainWindow.EPANET_Reader.ReadFile(FileName)
            ' The header method takes the reader as its argument and fills the labels from what
            ' ReadFile loaded.
            CallMember(MainWindow, "UpdateEPANETHeaderData", MainWindow.EPANET_Reader)
            Assert.Equal("20012", LabelText(MainWindow, "lb_EPANETVersion"))
            ' The header holds 3 nodes and 2 links. The labels show 2 nodes beside the 1
            ' reservoir, and 1 pipe beside the 1 pump.
            Assert.Equal("2", LabelText(MainWindow, "lb_NrOfNodes"))
            Assert.Equal("1", LabelText(MainWindow, "lb_NrOfPipes"))
            Assert.Equal("1", LabelText(MainWindow, "lb_NrOfPumps"))
            Assert.Equal("1", LabelText(MainWindow, "lb_NrOfReservoirs"))
            Assert.Equal("0", LabelText(MainWindow, "lb_NrOfValves"))
            Assert.StartsWith("Title one", LabelText(MainWindow, "lb_Description1"))
            Assert.StartsWith("Title three", LabelText(MainWindow, "lb_Description3"))
            Assert.Equal("LPS (Liter / Sekunde)", LabelText(MainWindow, "lb_FlowUnitsName"))
            Assert.Equal("3", LabelText(MainWindow, "lb_NrOfTimeSteps"))
            Assert.Equal(FileName, LabelText(MainWindow, "lb_CurrentFileName"))
            ' 1563 is the full length of the written file; 1563/1024 is about 1.53, shown with one
            ' decimal.
            Assert.Equal(Format(1563 / 1024, "0.0kB"), LabelText(MainWindow, "lb_FileSize"))
            Assert.Equal(ResultFile.Magic.ToString, LabelText(MainWindow, "lb_MagicNumber"))
        End Using
        File.Delete(FileName)
    End Sub

    <Fact>
    Public Sub ReadFileGivesCountsStaticDataAndStatistics()
        Dim FileName As String = ResultFile.Write(Path.GetTempFileName())
        Dim Reader As New _EPANETReaderClass
        ' Another program holds the file open for reading; the reader only needs to read it.
        Using Viewer As New FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            Reader.ReadFile(FileName)
        End Using
        ' A second reader class, from the EPANET_App namespace, reads the same file so that both
        ' are held to the same ID rule.
        Dim Earlier As New EPANET_App._EPANETReaderClass
        Earlier.ReadFile(FileName)
        File.Delete(FileName)
        ' Each ID is its 41 bytes, padding included, and nothing of the next field.
        Assert.Equal("J'2".PadRight(41, vbNullChar), Earlier.Results.DynamicResults.Nodes(1).ID)
        Assert.Equal("P1".PadRight(41, vbNullChar), Earlier.Results.DynamicResults.Links(0).ID)
        With Reader.Results
            Assert.Equal(3, Reader.NrOfTimeSteps)
            ' The count follows the layout ResultFile.Write produces: 60 header bytes, texts
            ' padded up to byte 902, IDs, static data, 336 bytes for three steps and a 28-byte
            ' epilog.
            Assert.Equal(1563, Reader.FileSize)
            Assert.Equal(3, .Prolog.Header.NrOfNodes)
            Assert.Equal(2, .Prolog.Header.NrOfLinks)
            Assert.Equal(_EPANETReaderClass.FlowUnitsOption.litersPerSecond, .Prolog.Header.FlowUnitsOption)
            Assert.Equal(ResultFile.Magic, .Prolog.Header.MagicNumber)
            Assert.Equal(ResultFile.Magic, .Epilog.MagicNumber)
            Assert.Equal("J'2".PadRight(41, vbNullChar), .DynamicResults.Nodes(1).ID)
            Assert.Equal("P1".PadRight(41, vbNullChar), .DynamicResults.Links(0).ID)
            Assert.Equal(20.5F, .DynamicResults.Nodes(1).Elevation)
            Assert.Equal(100.0F, .DynamicResults.Links(0).Length)
            Assert.Equal(0.3F, .DynamicResults.Links(0).Diameter)
            ' Type 2 on the dynamic link and the Pump enum value both describe the second link.
            Assert.Equal(2, .DynamicResults.Links(1).Type)
            Assert.Equal(_EPANETReaderClass.enum_LinkType.Pump, .Prolog.Data.LinkType(1))
            ' Both indexes stay 1-based as written: link 2 is PU1 and node 3 is R1.
            Assert.Equal(2, .EnergyUse(0).LinkIndex)
            Assert.Equal(3, .Prolog.Data.TankNodeIndex(0))
            ' Node 2, block 2 (pressure); link 1, block 6 (headloss)
            For TimeStep As Integer = 0 To 2
                ' For node 2 the pressures are 323, 320 and 329, and for link 1 the headlosses are
                ' 713, 710 and 719.
                Assert.Equal(ResultFile.Value(2, 2, TimeStep), .DynamicResults.Nodes(2).Results(TimeStep).Pressure)
                Assert.Equal(ResultFile.Value(6, 1, TimeStep), .DynamicResults.Links(1).Results(TimeStep).Headloss1000)
            Next
            ' The minimum comes from step 1 and the maximum from step 2, and the average is step 1
            ' plus 4. For node 1's demand these are 110, 119 and 114.
            Assert.Equal(ResultFile.Value(0, 1, 1), .DynamicResults.Nodes(1).Results_Min.Demand)
            Assert.Equal(ResultFile.Value(0, 1, 2), .DynamicResults.Nodes(1).Results_Max.Demand)
            Assert.Equal(ResultFile.Value(0, 1, 1) + 4, .DynamicResults.Nodes(1).Results_Average.Demand)
            Assert.Equal(ResultFile.Value(4, 1, 1), .DynamicResults.Links(1).Results_Min.Flow)
            Assert.Equal(ResultFile.Value(4, 1, 2), .DynamicResults.Links(1).Results_Max.Flow)
            Assert.Equal(ResultFile.Value(5, 0, 1) + 4, .DynamicResults.Links(0).Results_Average.Velocity)
        End With
    End Sub

End Class
