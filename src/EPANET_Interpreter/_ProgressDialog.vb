' Exposes three public integer counters that none of its own code reads or updates.
Namespace EPANET_Interpreter

Public Class _ProgressDialog

	Public NrOfElementsTotal As Integer
	Public NrOfElementsDone As Integer
	Public NrOfElementsCurrent As Integer

	''' <summary>
	''' Empty Load event handler.
	''' </summary>
	Private Sub _ProgressDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
	End Sub
End Class

End Namespace
