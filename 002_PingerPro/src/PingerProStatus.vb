''' <summary>
''' Holds the device connection state and announces changes: setting Status raises
''' PingerProConnectionUpdate only when the value differs, and StatusString joins "PingerPro " with
''' the localized connected or not-connected resource text.
''' </summary>
Public Class PingerProStatus

    Public Enum CONNECTION_STATUS
        NOT_CONNECTED = 0
        CONNECTED = 1
    End Enum

    Private m_Status As CONNECTION_STATUS = CONNECTION_STATUS.NOT_CONNECTED

    Public Event PingerProConnectionUpdate(ByVal newStatus As CONNECTION_STATUS)

    Public Property Status() As CONNECTION_STATUS
        Get
            Return m_Status
        End Get
        Set(ByVal value As CONNECTION_STATUS)
            ' Assigning the current value raises nothing, so handlers see each transition once.
            If value <> Me.m_Status Then
                Me.m_Status = value
                RaiseEvent PingerProConnectionUpdate(m_Status)
            End If
        End Set
    End Property

    Public ReadOnly Property StatusString() As String
        Get
            ' A value outside the two enum members matches no case, and the getter then returns
            ' Nothing.
            Select Case m_Status
                Case CONNECTION_STATUS.CONNECTED
                    Return "PingerPro " + My.Resources.CustomStrings.StrConnected
                Case CONNECTION_STATUS.NOT_CONNECTED
                    Return "PingerPro " + My.Resources.CustomStrings.StrNotConnected
            End Select
        End Get
    End Property

End Class
