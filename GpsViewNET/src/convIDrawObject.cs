/*
 * Converts between native draw objects and their public wrappers in both directions, keyed on the
 * object type number. Map passes lookup results through MakeIDrawObject and passes caller-supplied
 * objects through ExtractGtDrawObject before handing them to the viewer.
 */
namespace GpsViewNET
{
internal class convIDrawObject
{
  public convIDrawObject()
  {
  }
  public static IDrawObject MakeIDrawObject(gtDrawObject gt_draw_object)
  {
    if (gt_draw_object != null)
    {
      // The native type code is cast to ObjectType; DOBJECT_VIEWER (0) and unlisted codes fall
      // through to null.
      switch ((ObjectType)gt_draw_object.GetType())
      {
        // If the native object is not of the matching class, the as cast gives null and the
        // wrapper constructor receives null.
        case ObjectType.DOBJECT_ICON: return new Icon(gt_draw_object as gtIcon);
        case ObjectType.DOBJECT_LINE: return new Line(gt_draw_object as gtLine);
        case ObjectType.DOBJECT_ELLIPSE: return new Ellipse(gt_draw_object as gtEllipse);
        case ObjectType.DOBJECT_RECTANGLE: return new Rectangle(gt_draw_object as gtRectangle);
        case ObjectType.DOBJECT_LABEL: return new Label(gt_draw_object as gtLabel);
        case ObjectType.DOBJECT_MAP_SHAPE: return new MapShape(gt_draw_object as gtMapShape);
        case ObjectType.DOBJECT_MAP_SHAPE_FILE: return new MapShapeFile(gt_draw_object as gtMapShapeFile);
      }
    }
    return null;
  }

  public static gtDrawObject ExtractGtDrawObject(IDrawObject objDrawObject)
  {
    if (objDrawObject != null)
    {
      switch (objDrawObject.ObjectType)
      {
        // A wrapper whose ObjectType does not match its class throws InvalidCastException here.
        case ObjectType.DOBJECT_ICON: return ((Icon)objDrawObject).GetGtIcon();
        case ObjectType.DOBJECT_LINE: return ((Line)objDrawObject).GetGtLine();
        case ObjectType.DOBJECT_ELLIPSE: return ((Ellipse)objDrawObject).GetGtEllipse();
        case ObjectType.DOBJECT_RECTANGLE: return ((Rectangle)objDrawObject).GetGtRectangle();
        case ObjectType.DOBJECT_LABEL: return ((Label)objDrawObject).GetGtLabel();
        case ObjectType.DOBJECT_MAP_SHAPE: return ((MapShape)objDrawObject).GetGtMapShape();
        case ObjectType.DOBJECT_MAP_SHAPE_FILE: return ((MapShapeFile)objDrawObject).GetGtMapShapeFile();
      }
    }
    // Null input and unlisted types yield null.
    return null;
  }
}
}
