' Stand-in for the Crystal Reports runtime (CrystalDecisions.Shared): the shared types the program names.

Namespace CrystalDecisions.[Shared]

    ''' <summary>A report parameter field (see Engine.ParameterFieldDefinition).</summary>
    Public Interface IParameterField
    End Interface

    ''' <summary>Passed to ICachedReport.GetCustomizedCacheKey.</summary>
    Public Class RequestContext
    End Class

    ''' <summary>Named only for the toolbox bitmap of the cached report classes.</summary>
    Public Class ExportOptions
    End Class

    Public Enum PaperSize
        DefaultPaperSize = 0
        PaperA4 = 9
    End Enum

    Public Enum PaperOrientation
        DefaultPaperOrientation = 0
        Portrait = 1
    End Enum

End Namespace
