Namespace SoundSchemes
    ''' <summary>
    ''' Anything stored under a registry key name.
    ''' </summary>
    Public Interface NameBase
        Property Name() As String
    End Interface

    ''' <summary>
    ''' A name with a text shown to the user.
    ''' </summary>
    Public Interface DisplayableNameBase
        Inherits NameBase
        Property DisplayName() As String
    End Interface

    ''' <summary>
    ''' A displayable name that can also be taken from a string table ("@file,-id").
    ''' </summary>
    Public Interface LocalizableNameBase
        Inherits DisplayableNameBase
        Property LocalizedName() As String
    End Interface
End Namespace
