''' <summary>
''' Defines assembly-wide Int16 address group codes: Kunde 1, Personal 2, Lieferant 3.
''' </summary>
Friend Module modAdressen

    Public Const AdrGruppe_Personal As Int16 = 2S
    Public Const AdrGruppe_Lieferant As Int16 = 3S
    Public Const AdrGruppe_Kunde As Int16 = 1S

End Module
