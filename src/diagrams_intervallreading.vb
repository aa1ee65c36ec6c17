''' <summary>
''' Empty class with no members, holding no state and defining no behaviour.
''' </summary>
Public Class diagrams_intervallreading

End Class
