Imports System.IO
Imports System.Text

' Writes a small result file in the layout that _EPANETReaderClass.ReadFile reads: three nodes
' (the last a reservoir), two links (the second a pump), three time steps.
Public Module ResultFile
    Private ReadOnly NodeIDs() As String = {"J1", "J'2", "R1"}
    Private ReadOnly LinkIDs() As String = {"P1", "PU1"}
    ' Added to every dynamic value per step: the minimum is at step 1, the maximum at step 2,
    ' the average is 4.
    Public ReadOnly StepOffsets() As Single = {3, 0, 9}
    Public Const Magic As Integer = 516114521
    Public Const LPS As Integer = 5

    ' The value of block 0..3 (nodes) or 4..11 (links) of element Index at Step.
    Public Function Value(ByVal Block As Integer, ByVal Index As Integer, ByVal TimeStep As Integer) As Single
        Return (Block + 1) * 100 + Index * 10 + StepOffsets(TimeStep)
    End Function

    Public Function Write(ByVal FileName As String) As String
        Using Out As New BinaryWriter(File.Create(FileName))
            For Each Number As Integer In {Magic, 20012, 3, 1, 2, 1, 0, 1, 0, LPS, 1, 0, 0, 3600, 7200}
                Out.Write(Number)
            Next
            Text(Out, "Title one", 80) : Text(Out, "Title two", 80) : Text(Out, "Title three", 80)
            Text(Out, "net.inp", 260) : Text(Out, "net.rpt", 260)
            Text(Out, "Chlorine", 32) : Text(Out, "mg/L", 32)
            Text(Out, "", 902 - 884)
            For Each ID As String In NodeIDs : Text(Out, ID, 41) : Next
            For Each ID As String In LinkIDs : Text(Out, ID, 41) : Next
            Out.Write(1) : Out.Write(2)                ' head nodes
            Out.Write(2) : Out.Write(3)                ' tail nodes
            Out.Write(1) : Out.Write(2)                ' link types: pipe, pump
            Out.Write(3) : Out.Write(0.0F)             ' tank index, cross section
            For Each Elevation As Single In {10.5F, 20.5F, 30.5F} : Out.Write(Elevation) : Next
            Out.Write(100.0F) : Out.Write(0.0F)        ' lengths
            Out.Write(0.3F) : Out.Write(0.0F)          ' diameters
            Out.Write(2)                               ' pump: 1-based link index
            For i As Integer = 1 To 6 : Out.Write(CSng(i)) : Next
            Out.Write(0)
            For TimeStep As Integer = 0 To 2
                For Block As Integer = 0 To 3
                    For Index As Integer = 0 To 2 : Out.Write(Value(Block, Index, TimeStep)) : Next
                Next
                For Block As Integer = 4 To 11
                    For Index As Integer = 0 To 1 : Out.Write(Value(Block, Index, TimeStep)) : Next
                Next
            Next
            For i As Integer = 1 To 4 : Out.Write(0.0F) : Next
            Out.Write(3) : Out.Write(0) : Out.Write(Magic)
        End Using
        Return FileName
    End Function

    Private Sub Text(ByVal Out As BinaryWriter, ByVal Value As String, ByVal Length As Integer)
        Dim Bytes(Length - 1) As Byte
        Encoding.ASCII.GetBytes(Value, 0, Value.Length, Bytes, 0)
        Out.Write(Bytes)
    End Sub
End Module
