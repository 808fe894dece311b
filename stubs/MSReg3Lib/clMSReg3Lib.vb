' Stand-in for the maker's licence library (MSReg3Lib), which can't be had here. Like a licence
' server that always refuses, it knows no licence: the mode is always the demo, and no setting,
' file, key or date changes that. The trial figures and the note are fixed values.

''' <summary>
''' The licence state that CleanHistory reads for its info window and its licence check.
''' </summary>
Public Class clMSReg3Lib

    Public Enum enmRegistrierungsModus
        enmREG_MODUS_DEMO
        enmREG_MODUS_SYSTEM
        enmREG_MODUS_SERIAL
        Vollversion_Lizenziert
    End Enum

    Public ReadOnly Property RegistrierungsModus() As enmRegistrierungsModus
        Get
            Return enmRegistrierungsModus.enmREG_MODUS_DEMO
        End Get
    End Property

    Public ReadOnly Property Testdauer() As Integer
        Get
            Return 30
        End Get
    End Property

    Public ReadOnly Property Testversuche() As Integer
        Get
            Return 50
        End Get
    End Property

    Public ReadOnly Property HinweisTestVersion() As String
        Get
            Return "Diese Installation ist nicht lizenziert."
        End Get
    End Property

    ' No licence is ever known, so the licence details are empty.
    Public ReadOnly Property Systemnummer() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property LizenzKuerzel() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property LizenzZiffern() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property RegCodeEingabe() As String
        Get
            Return ""
        End Get
    End Property

End Class
