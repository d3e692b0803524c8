''' <summary>
''' Pairs one scanner's settings with a BDC_data value in a single record.
''' </summary>
Public Structure BDC_data_struct
    Public Scanner As Scanner
    Public data As BDC_data
End Structure
