''' <summary>
''' Maps named element kinds to fixed integer codes, and declaration order does not follow numeric
''' order.
''' </summary>
Public Enum FMSClassIds As Integer
    Grundelement = 31
    Org_Knoten = 30
    Liegenschaft = 2
    Objekt = 3
    Geschossplan = 4
    Gesamte_Grundrisse = 13
    Ansicht = 12
    Schnitt = 11
    Allgemeiner_Planknoten = 14
    Allgemeiner_Plan = 15
    Aussenanlageplan = 10

End Enum
