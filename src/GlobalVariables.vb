''' <summary>
''' Stores one module-wide string and raises a private change event, carrying the name and new
''' value, only when an assignment actually changes it; callers register a callback to receive those
''' notifications.
''' </summary>
Public Module GlobalVariables

    Private Delegate Sub PropertyChangedHandler(propertyName As String, propertyValue As Object)

    Private Event PropertyChanged As PropertyChangedHandler

    Private _TestVariable As String = Nothing

    Public Property TestVariable As String
        Get
            Return _TestVariable
        End Get
        Set(value As String)
            ' Equal values, including Nothing to Nothing, raise no event.
            If SetIfChanged(value, _TestVariable) Then
                RaiseEvent PropertyChanged("TestVariable", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' field is the stored value, overwritten only when value differs by the default comparer;
    ''' True reports that a change happened.
    ''' </summary>
    Friend Function SetIfChanged(Of T)(value As T, ByRef field As T) As Boolean
        If Not EqualityComparer(Of T).Default.Equals(value, field) Then
            field = value
            Return True
        Else
            Return False
        End If
    End Function

#Region "Events for the AutoSaveLoad"

    Friend Sub SubscribeToPropertyChanged(callback As Action(Of String, Object))
        ' Each call adds a handler, so subscribing twice delivers every change twice.
        AddHandler PropertyChanged, Sub(name, value) callback(name, value)
    End Sub

#End Region

End Module
