''' <summary>
''' Declares ChangeBlockBasePoint and EntityCombinationDetector as empty classes with no members.
''' </summary>
Public Class ChangeBlockBasePoint

End Class
Public Class EntityCombinationDetector
End Class
