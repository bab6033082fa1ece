''' <summary>
''' Holds two language IDs in shared fields, so one value serves the whole process. The registry
''' class formats them as four-digit hex to pick a resource folder, using the neutral ID as
''' fallback.
''' </summary>
Public Class LangID
    Private Shared _defaultLangID As Integer
    Private Shared _defaultNeutralLangID As Integer

    Public Shared Property DefaultLangID As Integer
        Get
            Return LangID._defaultLangID
        End Get
        Set
            LangID._defaultLangID = Value
        End Set
    End Property

    Public Shared Property DefaultNeutralLangID As Integer
        Get
            Return LangID._defaultNeutralLangID
        End Get
        Set
            LangID._defaultNeutralLangID = Value
        End Set
    End Property
End Class
