' Splits the selected lines into pieces of 6000 drawing units via SplitMeter.
Namespace RalriLia
Partial Friend Class cCmd_SplitLine
	Public Sub Split6m()
		SplitMeter(6000)
	End Sub

End Class
End Namespace
