''' <summary>
''' Usage of a version 3 table, the value TableID.Usage holds; All means no usage filter.
''' </summary>
Public Class UsageRefs
    Public Enum Usages
        All = 0
        InsuredMortal = 1
        AnnuitantMortal = 2
        PopulationMortal = 3
        Selection = 4
        Projection = 5
        Lapse = 6
        Misc = 7
    End Enum
End Class
