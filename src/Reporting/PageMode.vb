Namespace Reporting
    Friend Enum PageMode
        ''' <summary>
        ''' Set explicitly to 1, so a PageMode left at its default of zero matches no named member.
        ''' </summary>
        Same_Table = 1
    End Enum
End Namespace
