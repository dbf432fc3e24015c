Imports InTheHand.Net
Imports InTheHand.Net.Bluetooth
Imports InTheHand.Net.Sockets


''' <summary>
''' Represents a linkage between a service-name and its service-record UUID for
'''  the purpose of storing them in listboxes, etc.
''' </summary>
Public Class BluetoothServiceItem : Implements IEquatable(Of BluetoothServiceItem)

    ''' <summary>
    ''' Identity rests on the UUID alone; the name only appears in Name.
    ''' </summary>
    Private ReadOnly m_uuid As Guid
    Private ReadOnly m_name As String
    Public Sub New(ByVal uuid As Guid, ByVal name As String)
        Me.m_uuid = uuid
        Me.m_name = name
    End Sub

    ''' <summary>
    ''' Gets the UUID of the service record.
    ''' </summary>
    Public ReadOnly Property Value() As Guid
        Get
            Return Me.m_uuid
        End Get
    End Property

    ''' <summary>
    ''' Gets the UUID of the service record.
    ''' </summary>
    Public ReadOnly Property Uuid() As Guid
        Get
            Return Me.m_uuid
        End Get
    End Property

    ''' <summary>
    ''' Gets a string for the service record, as the name and the UUID as a string.
    ''' </summary>
    Public ReadOnly Property Name() As String
        Get
            Return m_name & " " & m_uuid.ToString
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        If TypeOf obj Is BluetoothServiceItem Then
            Return Equals(DirectCast(obj, BluetoothServiceItem))
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Items with the same UUID are equal whatever their names, so a list lookup with a new item
    ''' carrying that UUID finds the stored one.
    ''' </summary>
    Public Overloads Function Equals(ByVal obj As BluetoothServiceItem) As Boolean _
        Implements IEquatable(Of BluetoothServiceItem).Equals

        Return Me.Uuid.Equals(obj.Uuid)

    End Function

    '--------

    Public Shared Function GetWellKnownServices() As List(Of BluetoothServiceItem)

        ' Each public static field declared on BluetoothService itself must hold a Guid, or the
        ' CType unboxing below throws InvalidCastException.
        Dim serviceType As Type = GetType(BluetoothService)
        Dim fields() As Reflection.FieldInfo
        fields = serviceType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static _
                                Or Reflection.BindingFlags.DeclaredOnly)

        Dim result As New List(Of BluetoothServiceItem)
        For Each field As Reflection.FieldInfo In fields
            Dim fieldValue As Guid = CType(field.GetValue(Nothing), Guid)
            If NullGuid(fieldValue) Then
                '' Win7 Home Premium has this on SerialPort.  I think an initial deadlock
                '' resulted eventually because it is a "null GUID".
            Else
                result.Add(New BluetoothServiceItem(fieldValue, field.Name))
            End If
        Next
        Return result

    End Function

  

    ''' <summary>
    ''' Only bytes 0 to 3 of ToByteArray are tested, the first GUID field in little-endian order;
    ''' the other twelve bytes are ignored.
    ''' </summary>
    Private Shared Function NullGuid(ByVal uuid As Guid) As Boolean
        Dim bytes() As Byte = uuid.ToByteArray
        Return (bytes(3) = 0) _
            AndAlso (bytes(2) = 0) _
            AndAlso (bytes(1) = 0) _
            AndAlso (bytes(0) = 0)
    End Function

End Class
