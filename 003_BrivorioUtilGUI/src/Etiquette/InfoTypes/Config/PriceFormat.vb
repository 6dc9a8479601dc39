' Integer and Decimal are numbered 2 and 1, so the declaration order differs from the value order.
Namespace Etiquette.InfoTypes.Config
Public Enum PriceFormat

    [Integer] = 2
    [Decimal] = 1
    Full = 3
    DecimalIfExists = 4

    IntegerOrFull = 8

End Enum

End Namespace
