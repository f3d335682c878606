''' <summary>
''' Shared string settings; frmSetting restores pstrPCbatchsize and reports pStrTransport.
''' </summary>
Public Module SetPort

    Public pStrStatus As String
    Public pStrTransport As String
    Public pStrSavefile As String
    Public pStrChSavefileF As String
    Public pstrPCbatchsize As String
    Public pstrPCbatchF As String

End Module
