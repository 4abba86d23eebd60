''' <summary>
''' Whether a member has grid selections; Unknown while the grid counts are deferred.
''' </summary>
Public Enum GridSelectionStatus
    Unknown
    No_Grids
    Grids
End Enum
