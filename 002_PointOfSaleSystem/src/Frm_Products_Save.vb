' Adds to Frm_Products a private enum naming four product save stages, numbered 0 to 3.
Imports SELNOLOR
Imports DA_POS

Partial Public Class Frm_Products
    Inherits Frm_Design

    Private Enum SaveStage
        Basic = 0
        Stores = 1
        Flavors = 2
        RelatedUnits = 3
    End Enum

End Class
