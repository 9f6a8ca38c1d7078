' Stand-in for one member of Visual Basic's run-time library, compiled into the program:
' My.Computer.Network.UploadFile with showUI True. In Mono's run-time library the progress dialog
' that showUI asks for throws a NullReferenceException in its constructor
' (Microsoft.VisualBasic.Devices.MyProgressDialog), so nothing would be uploaded. My.Computer.Network
' is shadowed here by a Network whose UploadFile uploads through the base class without the dialog.
Imports Microsoft.VisualBasic.FileIO

Namespace My

    Partial Friend Class MyComputer

        Private ReadOnly m_Netzwerk As New Netzwerk

        Public Shadows ReadOnly Property Network As Netzwerk
            Get
                Return m_Netzwerk
            End Get
        End Property
    End Class

    Friend Class Netzwerk
        Inherits Global.Microsoft.VisualBasic.Devices.Network

        Public Overloads Sub UploadFile(sourceFileName As String, address As String, userName As String, password As String, showUI As Boolean, connectionTimeout As Integer, onUserCancel As UICancelOption)
            MyBase.UploadFile(sourceFileName, address, userName, password, False, connectionTimeout, onUserCancel)
        End Sub
    End Class

End Namespace
