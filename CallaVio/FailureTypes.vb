''' <summary>
''' Declares six public classes, each with no members, fields or inheritance.
''' </summary>
Public Class FailureMain

End Class

Public Class FailureHeloTurbine

End Class

Public Class FailureJet

End Class

Public Class FailureProp

End Class

Public Class FailureRocket

End Class

Public Class FailureTurboProp

End Class
