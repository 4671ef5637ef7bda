''' <summary>
''' Tells that no KPPAT frontend is registered on this computer; its button closes it.
''' </summary>
Public Class KPPNichtRegistriert
End Class
