''' <summary>
''' Three members with fixed values 0 to 2; an unset field holds Warenlieferung.
''' </summary>
Public Enum BundleLeistungsArt
    Warenlieferung = 0
    Dienstleitung = 1
    Gutschein = 2
End Enum
