' Stand-in for MapSync.Shared5, an outside library that can't be had here (see README.md).
' Module1 only constructs clsXGSettings, so the class holds nothing.
Namespace MapSync.Shared5
    Public Class clsXGSettings
    End Class
End Namespace
