namespace JalbeRa.Controls;

/// <summary>
/// WrapLayout's result for one constraint: how many children show, the size of one cell and the
/// grid of rows and columns they fill.
/// </summary>
public readonly record struct LayoutData(int VisibleChildCount, Size CellSize, int Rows, int Columns);
