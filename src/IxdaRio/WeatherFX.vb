' Holds a location and a velocity as public Vector2 fields.
Imports Microsoft.Xna.Framework

Namespace IxdaRio
Public Class WeatherFX
    Public location, velocity As Vector2

End Class
End Namespace
