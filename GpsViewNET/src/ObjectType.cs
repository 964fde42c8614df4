/*
 * Numbers the kinds of draw object; convIDrawObject casts the native type code to this enum and
 * switches on it.
 */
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
  DOBJECT_VIEWER = 0,
  /// <summary>
  /// The names the program uses for the same kinds.
  /// </summary>
  IconObject = 1, LineObject = 2, EllipseObject = 3, RectangleObject = 4, LabelObject = 5, MapShapeObject = 6,
  Icon = 1, Line = 2, Ellipse = 3, Rectangle = 4, Label = 5, MapShape = 6, MapShapeType = 6,
  /// <summary>
  /// otPolygon shares 6 with MapShape, so a switch on these values cannot tell a polygon from a map
  /// shape.
  /// </summary>
  otIcon = 1, otLine = 2, otEllipse = 3, otRectangle = 4, otLabel = 5, otMapShape = 6, otPolygon = 6
}
}
