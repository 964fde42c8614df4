/*
 * Integer codes for shapefile geometry kinds, with the numbering used by the ESRI shapefile shape
 * type field, so a header value can be cast straight to ShapeFileType.
 */
namespace GpsShapeNET
{
    public enum ShapeFileType
    {
        SHAPE_TYPE_MULTI_MATCH    = 31,
        SHAPE_TYPE_MULTIPOINT_M  = 28,
        SHAPE_TYPE_POLYGON_M  = 25,
        SHAPE_TYPE_POLYLINE_M = 23,
        SHAPE_TYPE_POINT_M = 21,
        SHAPE_TYPE_MULTIPOINT_Z = 18,
        SHAPE_TYPE_POLYGON_Z    = 15,
        SHAPE_TYPE_POLYLINE_Z    = 13,
        SHAPE_TYPE_POINT_Z    = 11,
        SHAPE_TYPE_MULTIPOINT    = 8,
        SHAPE_TYPE_POLYGON    = 5,
        SHAPE_TYPE_POLYLINE    = 3,
        SHAPE_TYPE_POINT    = 1,
        /// <summary>
        /// Zero is the null shape, a record carrying no geometry.
        /// </summary>
        SHAPE_NULL_SHAPE    = 0,
    }
}
