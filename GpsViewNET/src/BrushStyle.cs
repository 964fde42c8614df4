using System;
namespace GpsViewNET
{
[Serializable]
public enum BrushStyle
{
  /// <summary>
  /// The numeric values are stored as given; keep them unchanged when reordering.
  /// </summary>
  DiagCross = 6,
  Cross = 5,
  BDiagonal = 4,
  FDiagonal = 3,
  Vertical = 2,
  Horizontal = 1,
  Solid = 0,
  /// <summary>
  /// A plain brush without a hatch; whether it fills at all is the brush's Transparent.
  /// </summary>
  gvNoBrush = 0
}
}
