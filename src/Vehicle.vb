''' <summary>
''' One event read from a TDL data line: its timestamp and its code, e.g. "NT1" or "NP1NV".
''' </summary>
Public Class Vehicle
    Public dval As Date
    Public code As String
End Class
