''' <summary>
''' Exception whose single parameterless constructor always supplies the same fixed message, so
''' callers cannot customise it.
''' </summary>
Public Class NegNumException
    Inherits ApplicationException

    Public Sub New()
        MyBase.New("Illegal operation for a neg num")
    End Sub

End Class
