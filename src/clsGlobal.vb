Public Class clsGlobal
    ''' <summary>
    ''' Declaration order sets the values 0 upward that DXF uses as justification codes.
    ''' </summary>
    Public Enum HorizontalJustification
        'Declaring a list of constants, in the order used for DXF files.
        left
        center
        right
        Aligned
        Middle
        Fit
    End Enum
    Public Enum VerticalJustification
        baseline
        bottom
        middle
        top
    End Enum
End Class
