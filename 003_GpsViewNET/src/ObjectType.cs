using System;
namespace GpsViewNET
{
[Serializable]
public enum ObjectType
{
  DOBJECT_MAP_SHAPE_FILE = 7,
  DOBJECT_MAP_SHAPE = 6,
  DOBJECT_LABEL = 5,
  DOBJECT_RECTANGLE = 4,
  DOBJECT_ELLIPSE = 3,
  DOBJECT_LINE = 2,
  DOBJECT_ICON = 1,
  /// <summary>
  /// No managed wrapper exists for this kind; MakeIDrawObject returns null for it.
  /// </summary>
  DOBJECT_VIEWER = 0
}
}
