''' <summary>
''' Global parse offsets, diagram file-name registry, and enumerations for change state and
''' transmitter type.
''' </summary>
Module Variablen
    Public a1, a2, a3, a4 As Integer
    Public col_Diagrammdateien As List(Of String)
End Module

Public Enum enmAenderung
    AltGeaendert = 1
    NeuGeaendert = 2
    Neueintrag = 3
    WegEintrag = 4
End Enum

Public Enum enmTypen
    Nichts = 0
    UKW = 1
    DAB = 2
    DVB = 3
    ATV = 4
End Enum
