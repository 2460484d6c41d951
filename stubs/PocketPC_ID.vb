' Stand-in for the device's identification (PocketPC_ID of the Pocket PC's library): this
' machine's id (/etc/machine-id) in GUID form.
Public Class PocketPC_ID

    Public Overrides Function ToString() As String
        Return New Guid(IO.File.ReadAllText("/etc/machine-id").Trim).ToString
    End Function

End Class
