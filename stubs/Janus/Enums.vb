' Stand-in for the Janus Windows Forms controls: the enumerations, holding the values that 004 and 006 use
' (plus the default value a behaviour needs, marked "default").

Namespace Janus.Windows.GridEX
    Public Enum AggregateFunction
        Count
    End Enum
    Public Enum BackgroundGradientMode
        None
        WindowsVista
        ForwardDiagonal
        Upward
    End Enum
    Public Enum BorderStyle
        None
        FixedSingle
    End Enum
    Public Enum CellSelectionMode
        SingleCell
    End Enum
    Public Enum ColumnAutoSizeMode
        DataCellsAndHeaders
        DataCellsWithHeaders
        AllCells
    End Enum
    Public Enum ColumnCompareTarget
        Text
    End Enum
    ''' <summary>Declared by ColumnTypeClass but never assigned; one value so the type exists.</summary>
    Public Enum ColumnType
        Text
    End Enum
    Public Enum ComboStyle
        Combo ' default: editable text with a drop-down
        DropDownList
    End Enum
    Public Enum ConditionOperator
        Equal
    End Enum
    Public Enum EditType
        TextBox ' default
        NoEdit
        Combo
    End Enum
    Public Enum ExportMode
        AllRows
    End Enum
    Public Enum FocusStyle
        None
    End Enum
    Public Enum GridEXBuiltInText
        RecordNavigator
        RecordNavigatorError
        GroupByBoxInfo
    End Enum
    Public Enum GridLineStyle
        Dotted
    End Enum
    Public Enum GridLines
        Both ' default
        None
        Vertical
    End Enum
    Public Enum GroupInterval
        Text
    End Enum
    Public Enum HideSelection
        Highlight
        HighlightInactive
        InactiveNotEditableCell
    End Enum
    Public Enum HoverMode
        WithinControl
    End Enum
    Public Enum IncrementalSearchMode
        None
    End Enum
    Public Enum InheritableBoolean
        [True]
        [False]
    End Enum
    Public Enum NumericEditFormatMask
        Currency
    End Enum
    Public Enum RowType
        Record
        GroupHeader
    End Enum
    Public Enum SelectionMode
        SingleSelection ' default
        MultipleSelection
    End Enum
    Public Enum SortOrder
        Ascending ' default
        Descending
    End Enum
    Public Enum TabKeyBehavior
        ControlNavigation
    End Enum
    Public Enum TextAlignment
        Near
        Far
    End Enum
    Public Enum TriState
        [False]
        [True]
    End Enum
    Public Enum VisualStyle
        Office2010
        Office2007
        Office2003
    End Enum
End Namespace

Namespace Janus.Windows.EditControls
    Public Enum BackgroundStyle
        ControlLightLight
        Panel
    End Enum
    Public Enum ComboStyle
        Combo ' default
        DropDownList
    End Enum
    Public Enum FrameStyle
        Standard ' default: the group box frame is drawn
        None
    End Enum
    Public Enum ImageHorizontalAlignment
        Far
    End Enum
End Namespace

Namespace Janus.Windows.UI
    Public Enum VisualStyle
        OfficeXP
        Office2007
        Office2010
    End Enum
End Namespace

Namespace Janus.Windows.UI.Tab
    Public Enum TabVisualStyle
        Office2010
        Office2007
    End Enum
End Namespace

Namespace Janus.Windows.UI.Dock
    Public Enum PanelVisualStyle
        Office2003
        SlideBar
    End Enum
End Namespace
