' Splits the selected lines into pieces of 4000 drawing units via SplitMeter.
Namespace RalriLia
Partial Friend Class cCmd_SplitLine
	Public Sub Split4m()
		SplitMeter(4000)
	End Sub

End Class
End Namespace
