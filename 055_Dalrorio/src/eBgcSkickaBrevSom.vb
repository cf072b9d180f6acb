''' <summary>
''' How the BGC invoice service sends an owner's letters (Fastighetsägare.bgcinvoice_skickabrevsom,
''' stored as a number; 0, directly, is what a new owner gets).
''' </summary>
Public Enum eBgcSkickaBrevSom
    Direkt = 0
End Enum
