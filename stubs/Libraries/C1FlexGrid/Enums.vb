' Stand-in for ComponentOne's C1FlexGrid (C1.Win.C1FlexGrid) enumerations, written from the program's calls:
' only the enumerations and values the program sets or passes, plus the "None" each one needs as its default.

Namespace C1.Win.C1FlexGrid

    ''' <summary>What the user may drag in the grid (kept; drag-reordering is not offered by the stand-in).</summary>
    Public Enum AllowDraggingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    ''' <summary>What the user may freeze.</summary>
    Public Enum AllowFreezingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    ''' <summary>What the user may resize with the mouse.</summary>
    Public Enum AllowResizingEnum
        None = 0
        Columns = 1
        Rows = 2
        Both = 3
    End Enum

    ''' <summary>Whether clicking a header sorts the grid.</summary>
    Public Enum AllowSortingEnum
        None = 0
        SingleColumn = 1
        MultiColumn = 2
    End Enum

    ''' <summary>Where typing a text starts looking for a matching row.</summary>
    Public Enum AutoSearchEnum
        None = 0
        FromTop = 1
        FromCursor = 2
    End Enum

    ''' <summary>What Clear removes from cells.</summary>
    <Flags()> Public Enum ClearFlags
        Content = 1
        Style = 2
        All = 3
    End Enum

    ''' <summary>How the grid takes drops; Manual raises DragEnter/DragDrop to the program.</summary>
    Public Enum DropModeEnum
        None = 0
        Manual = 1
    End Enum

    ''' <summary>Options for SaveExcel.</summary>
    <Flags()> Public Enum FileFlags
        None = 0
        IncludeFixedCells = 1
    End Enum

    ''' <summary>Image alignment in a column's cells.</summary>
    Public Enum ImageAlignEnum
        LeftCenter = 0
        CenterCenter = 1
        RightCenter = 2
    End Enum

    ''' <summary>What the Tab / Enter keys do.</summary>
    Public Enum KeyActionEnum
        None = 0
        MoveDown = 1
        MoveAcross = 2
    End Enum

    ''' <summary>How PrintGrid lays the grid on the page.</summary>
    <Flags()> Public Enum PrintGridFlags
        ActualSize = 0
        FitToPageWidth = 1
    End Enum

    ''' <summary>How the grid selects.</summary>
    Public Enum SelectionModeEnum
        [Default] = 0
        Cell = 1
        Row = 2
    End Enum

    ''' <summary>Text alignment in a column's cells.</summary>
    Public Enum TextAlignEnum
        GeneralCenter = 0
        LeftCenter = 1
        CenterCenter = 2
        RightCenter = 3
    End Enum

End Namespace

Namespace C1.Win.C1FlexGrid.Util.BaseControls

    ''' <summary>Border drawn around the grid.</summary>
    Public Enum BorderStyleEnum
        None = 0
        FixedSingle = 1
    End Enum

End Namespace
