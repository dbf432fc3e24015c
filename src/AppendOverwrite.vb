''' <summary>
''' Asks what to do with a snapshot file that exists: Overwrite answers Yes, Append answers No.
''' </summary>
Public Class AppendOverwrite
End Class
