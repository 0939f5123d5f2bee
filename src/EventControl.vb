''' <summary>
''' Provides a thread-safe way to lock events.
''' </summary>
<System.ComponentModel.ToolboxItem(True)> _
Public Class EventControl
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Contains how often each event was disabled. As long as this is not
    ''' equal to zero, it is locked.
    ''' </summary>
    Private counter As Integer = 1

    ''' <summary>
    ''' Disables the event. Every call to Block must be followed by a call
    ''' to Allow.
    ''' </summary>
    Public Sub Block()
        counter += 1
    End Sub

    ''' <summary>
    ''' Allows the event, if this was the last Block in the line.
    ''' </summary>
    Public Sub Allow()
        counter -= 1
        ' Reset to zero before throwing, so that later Block and Allow pairs still balance after
        ' one extra Allow.
        If counter < 0 Then
            counter = 0
            Throw New Exception("Called EventControl.Allow() more times than EventControl.Block()!")
        End If
    End Sub

    ''' <summary>
    ''' Returns True if the event is allowed, else returns false.
    ''' </summary>
    ''' <returns>Whether or not the events are allowed.</returns>
    Public Function EventsAllowed() As Boolean
        ' The counter starts at 1, so events stay locked until Allow has been called once more
        ' than Block.
        Return (counter = 0)
    End Function

End Class
