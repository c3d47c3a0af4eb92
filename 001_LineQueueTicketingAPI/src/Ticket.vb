' Models a ticket record that notifies listeners of changes. Every property setter routes through
' SetValue, which stores the new value and raises PropertyChanged only when it differs from the
' stored one. As a result, a bound listener sees each real change once. Status is written to JSON
' as its enum name rather than its number. AcquiredUTC is nullable, so a ticket can have no
' acquisition time.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Public Class Ticket
    Implements INotifyPropertyChanged

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Property ID() As Guid
        Get
            Return m_gID
        End Get
        Set(value As Guid)
            SetValue(m_gID, value)
        End Set
    End Property
    Private m_gID As Guid

    Public Property TicketNumber() As String
        Get
            Return m_strTicketNumber
        End Get
        Set(value As String)
            SetValue(m_strTicketNumber, value)
        End Set
    End Property
    Private m_strTicketNumber As String

    ''' <summary>
    ''' StringEnumConverter makes Newtonsoft.Json write the QueueRecordStatus member name instead of
    ''' its integer value, and read that name back.
    ''' </summary>
    <Newtonsoft.Json.JsonConverter(GetType(Newtonsoft.Json.Converters.StringEnumConverter))>
    Public Property Status() As QueueRecordStatus
        Get
            Return m_qrsStatus
        End Get
        Set(value As QueueRecordStatus)
            SetValue(m_qrsStatus, value)
        End Set
    End Property
    Private m_qrsStatus As QueueRecordStatus

    Public Property CreatedBy() As String
        Get
            Return m_strCreatedBy
        End Get
        Set(value As String)
            SetValue(m_strCreatedBy, value)
        End Set
    End Property
    Private m_strCreatedBy As String

    Public Property CreatedUTC() As Date
        Get
            Return m_dCreatedUTC
        End Get
        Set(value As Date)
            SetValue(m_dCreatedUTC, value)
        End Set
    End Property
    Private m_dCreatedUTC As Date

    Public Property AcquiredBy() As String
        Get
            Return m_strAcquiredBy
        End Get
        Set(value As String)
            SetValue(m_strAcquiredBy, value)
        End Set
    End Property
    Private m_strAcquiredBy As String

    ''' <summary>
    ''' Nullable, so an unset acquisition time stays Nothing rather than Date.MinValue.
    ''' </summary>
    Public Property AcquiredUTC() As Date?
        Get
            Return m_dAcquiredUTC
        End Get
        Set(value As Date?)
            SetValue(m_dAcquiredUTC, value)
        End Set
    End Property
    Private m_dAcquiredUTC As Date?

    ''' <summary>
    ''' ByRef lets each setter write straight into its own backing field. CallerMemberName fills
    ''' strPropertyName with the calling property's name, for example "Status" when called from the
    ''' Status setter.
    ''' </summary>
    Private Sub SetValue(Of T)(ByRef tStore As T,
                       ByVal tValue As T,
                       <CallerMemberName>
                       Optional strPropertyName As String = Nothing)
        ' Object.Equals compares boxed Guid, Date and enum values by value and treats two Nothing
        ' values as equal, so assigning the current value raises no event.
        If Not Equals(tStore, tValue) Then
            tStore = tValue

            ' Raised after the field is updated, so handlers that read the property see the new
            ' value.
            RaiseEvent PropertyChanged(Me,
                New PropertyChangedEventArgs(strPropertyName))
        End If
    End Sub
End Class
