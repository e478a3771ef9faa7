''' <summary>
''' IDs of the caption buttons that FrmMain adds to the chart and instrument panels. The chart
''' panel's buttons 4 to 7 are the chart arrangements that ChartHolder.Alignment takes (4 tabbed,
''' 5 side by side, 6 stacked, 7 grid); the instrument panel's 8 and 9 make it smaller and larger.
''' CustomDockingRenderer draws each button's icon and tooltip by these IDs.
''' </summary>
Public Enum DockCommands
    WindowsTileDropDown = 4
    WindowsArrangeHorizontal = 5
    WindowsArrangeVertical = 6
    WindowsCascade = 7
    ReduceMDIInstrumentPanelSize = 8
    IncreaseMDIInstrumentPanelSize = 9
End Enum
