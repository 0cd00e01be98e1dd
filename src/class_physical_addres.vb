Imports System.Net.NetworkInformation


''' <summary>
''' Reads the hardware address of a network adapter. The disposal members follow the same pattern as
''' class_message_dialog, with ThisProperty blocked after Dispose.
''' </summary>
Public Class class_physical_addres
    Implements IDisposable

    '#####################################################################################################################
    '#####################################################################################################################

    Public Function getAddress() As String

        ' Adapters are taken in the order GetAllNetworkInterfaces returns them, and the first one
        ' that is neither loopback nor tunnel wins. The result therefore depends on that order and
        ' on which adapters are installed.
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()

            If Not (nic.NetworkInterfaceType = NetworkInterfaceType.Loopback OrElse nic.NetworkInterfaceType = NetworkInterfaceType.Tunnel) Then
                ' PhysicalAddress.ToString gives the bytes as uppercase hex digits without
                ' separators. An adapter with no hardware address yields an empty string here.
                Return nic.GetPhysicalAddress.ToString
            End If

        Next

        ' An empty string means there are no adapters, or every adapter is loopback or tunnel.
        Return ""

    End Function

    '#################################################################################################################################
    '#################################################################################################################################

    Public Property ThisProperty() As Integer
        Get
            ' Throws ObjectDisposedException once Dispose has run, for reads and writes alike.
            CheckIfDisposed()

            Return ThisPropertyValue
        End Get
        Set(ByVal value As Integer)
            CheckIfDisposed()

            ThisPropertyValue = value
        End Set
    End Property

    Private ThisPropertyValue As Integer


    '#################################################################################################################################
    '#################################################################################################################################

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub

    Public Sub CheckIfDisposed()

        ' disposed is set by Dispose(Boolean) on every call and is never reset.
        If disposed Then
            Throw New ObjectDisposedException(Me.GetType().ToString(), "This object has been disposed.")
        End If
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            If disposing Then
            End If


            MyBase.Finalize()
        End If

        disposed = True
    End Sub

    Private disposed As Boolean = False

    '#################################################################################################################################
    '#################################################################################################################################

End Class
