''' <summary>
''' The serial port of the signalling device (ПСКУ). A name that is not empty becomes its PortName.
''' </summary>
Public Class portclass
    Public port1 As New System.IO.Ports.SerialPort

    Public Sub New(ByVal name As String)
        If name <> "" Then port1.PortName = name
    End Sub
End Class
