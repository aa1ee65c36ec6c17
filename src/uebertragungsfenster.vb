''' <summary>
''' A public class whose body here declares no members.
''' </summary>
Public Class uebertragungsfenster

End Class
