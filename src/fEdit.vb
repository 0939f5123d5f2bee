''' <summary>
''' Exposes the edit form's text boxes as typed properties, turning an empty display or localized
''' box into Nothing so those two names never read back as an empty string.
''' </summary>
Public Class fEdit

    Public Property Localizable() As Boolean
        Get
            ' Reads only the text box state; the setter changes the label and the box together, so
            ' both stay in step unless changed elsewhere.
            Return (tbLocalized.Enabled)
        End Get
        Set(ByVal value As Boolean)
            lLocalized.Enabled = value
            tbLocalized.Enabled = value
        End Set
    End Property
    Public Property InternalName() As String
        Get
            Return tbInternal.Text
        End Get
        Set(ByVal value As String)
            tbInternal.Text = value
        End Set
    End Property
    Public Property DisplayName() As String
        Get
            ' An empty box reads back as Nothing, mirroring the setter's mapping.
            If tbDisplay.Text = "" Then
                Return (Nothing)
            End If
            Return (tbDisplay.Text)
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then
                tbDisplay.Text = ""
            Else
                tbDisplay.Text = value
            End If
        End Set
    End Property
    Public Property LocalizedName() As String
        Get
            If tbLocalized.Text = "" Then
                Return (Nothing)
            End If
            Return (tbLocalized.Text)
        End Get
        Set(ByVal value As String)
            ' The same round trip applies here: Nothing becomes "" in the box, and "" is returned
            ' as Nothing.
            If value Is Nothing Then
                tbLocalized.Text = ""
            Else
                tbLocalized.Text = value
            End If
        End Set
    End Property

End Class
