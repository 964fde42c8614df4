/*
 * Round-trips shape files through ShapeFile: it writes .shp files, a hand-built dBase .dbf and a
 * .prj, reopens them read-only, and checks geometry, attributes, projection templates, selections
 * and error codes. xUnit makes a new instance for each test, so each test works in a fresh
 * temporary folder that the constructor creates and Dispose deletes with all its contents. Shapes
 * come from the statically imported ShapeTests.Square, which builds closed five-node squares.
 * Within a test one ShapeFile object is reused across Open and Close cycles, and a file read back
 * yields shapes through Read until Read returns null.
 */
using System;
using System.IO;
using System.Text;
using GpsShapeNET;
using GpsToolsNET;
using GpsViewNET;
using Xunit;
using static GpsShapeNET.Tests.ShapeTests;

namespace GpsShapeNET.Tests
{
    public class ShapeFileTests : IDisposable
    {
        /// <summary>
        /// The folder name carries a Guid in its 32-hex-digit "N" form, so repeated or parallel
        /// runs do not share a folder.
        /// </summary>
        private readonly string m_dir = Path.Combine(Path.GetTempPath(), "gsn" + Guid.NewGuid().ToString("N"));

        public ShapeFileTests() { Directory.CreateDirectory(m_dir); }

        /// <summary>
        /// The recursive delete removes every .shp, .dbf, .prj and cache file the test left in the
        /// folder.
        /// </summary>
        public void Dispose() { Directory.Delete(m_dir, true); }

        private string FilePath(string name) => Path.Combine(m_dir, name);

        /// <summary>
        /// Easting and northing are set only when easting is non-zero, so Utm33() with no arguments
        /// is a bare UTM 33N grid template, the form DatumGridTemplate takes.
        /// </summary>
        private static Position Utm33(double easting = 0, double northing = 0)
        {
            var pos = new Position { Grid = Grid.gtUTM, Zone = "33N" };
            if (easting != 0) { pos.Easting = easting; pos.Northing = northing; }
            return pos;
        }

        // the attribute table of the source file: NAME C10, AREA N12.2, OK L1, DAY D8, two records
        private void WriteSourceTable(string path)
        {
            // Each tuple holds a name, a dBase type letter, a width and a number of decimals; the
            // widths 10 + 12 + 1 + 8, plus one deletion-flag byte, give the 32-byte record length
            // written below.
            var columns = new[] { ("NAME", 'C', 10, 0), ("AREA", 'N', 12, 2), ("OK", 'L', 1, 0), ("DAY", 'D', 8, 0) };
            var data = new MemoryStream();
            var w = new BinaryWriter(data);
            w.Write(new byte[] { 3, 124, 5, 1 });
            // The record count is an int32 and matches the two records appended below.
            w.Write(2);
            // The header length is the 32-byte file header plus 32 bytes for each column
            // descriptor plus one terminator byte: 32 * 4 + 33 = 161 for these four columns.
            w.Write((short)(32 * columns.Length + 33));
            w.Write((short)32);
            // This pads the file header to 32 bytes: 4 + 4 + 2 + 2 bytes are written before it,
            // plus these 20 reserved bytes.
            w.Write(new byte[20]);
            foreach (var (name, type, length, decimals) in columns)
            {
                // A column descriptor is 32 bytes: the zero-padded name from offset 0, the type
                // letter at 11, the width at 16 and the decimals at 17, with the other bytes left
                // zero.
                var d = new byte[32];
                Encoding.ASCII.GetBytes(name).CopyTo(d, 0);
                d[11] = (byte)type; d[16] = (byte)length; d[17] = (byte)decimals;
                w.Write(d);
            }
            // 0x0D ends the column descriptors, so the data records begin exactly at the header
            // length given above.
            w.Write((byte)0x0D);
            // A record starts with a space as its not-deleted flag, then the padded fields: NAME
            // left-aligned to 10, AREA right-aligned to 12, one logical letter, and a yyyyMMdd
            // date.
            w.Write(Encoding.ASCII.GetBytes(" Field     " + "    10000.00" + "T" + "20240501"));
            w.Write(Encoding.ASCII.GetBytes(" Lake      " + "    40000.50" + "F" + "20231224"));
            // 0x1A marks the end of the dBase data.
            w.Write((byte)0x1A);
            File.WriteAllBytes(path, data.ToArray());
        }

        [Fact]
        public void WritesPolygonAndPointFilesWithAttributesAndProjection_ReadsAndSelectsThemBack()
        {
            // source: two squares of 100 m and 200 m in UTM zone 33N, and their attribute table
            var src = new ShapeFile();
            src.Open(FilePath("src.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            src.ShapeFileType = ShapeFileType.SHAPE_TYPE_POLYGON;
            src.Write(Square(500000, 5000000, 100));
            src.Write(Square(501000, 5000000, 200));
            src.Close();
            // The table shares src.shp's base name, and that is how the shapes read back from
            // src.shp come with Attribute records.
            WriteSourceTable(FilePath("src.dbf"));

            // copy them, with an attribute changed, to a polygon file and to a point file
            src.Open(FilePath("src.shp"), GpsShapeNET.FileMode.ReadOnly);
            var polygons = new ShapeFile();
            var points = new ShapeFile();
            polygons.Open(FilePath("poly.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            points.Open(FilePath("pts.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            polygons.ShapeFileType = ShapeFileType.SHAPE_TYPE_POLYGON;
            points.ShapeFileType = ShapeFileType.SHAPE_TYPE_POINT;
            // Only the polygon file gets a UTM 33N template. The point file has none, which is why
            // its DatumGridTemplate reads back as null further down.
            polygons.DatumGridTemplate = Utm33();
            // Each shape's attribute record is edited before the shape is written to both files,
            // and those edits are what the file read back shows.
            for (Shape shape = src.Read(); shape != null; shape = src.Read())
            {
                DataRecord attribute = shape.Attribute;
                // Shape 0 changes only NAME, and shape 1 changes the other three columns,
                // including the leap day 2020-02-29, so every column type is rewritten at least
                // once.
                if (shape.ShapeID == 0) attribute.GetFieldByIndex(0).StringField = "Meadow";
                else
                {
                    attribute.GetFieldByIndex(1).NumberField = 123.25;
                    attribute.GetFieldByIndex(2).LogicalField = LogicalValue.LogicalYes;
                    attribute.GetFieldByIndex(3).DateField = new DateTime(2020, 2, 29);
                }
                polygons.Write(shape);
                points.Write(shape);
            }
            // The .prj is written from DatumGridTemplate; reopening the file then reports the UTM
            // grid and zone 33N.
            polygons.WriteProjection();
            polygons.Close();
            points.Close();
            src.Close();

            var file = new ShapeFile();
            file.Open(FilePath("poly.shp"), GpsShapeNET.FileMode.ReadOnly);
            Assert.Equal(ShapeFileType.SHAPE_TYPE_POLYGON, file.ShapeFileType);
            Assert.Equal(Grid.gtUTM, file.DatumGridTemplate.Grid);
            Assert.Equal("33N", file.DatumGridTemplate.Zone);
            file.GetBoundingBox(out double xmin, out double xmax, out double ymin, out double ymax, out _, out _, out _, out _);
            // The 100 m square starts at 500000, 5000000. The 200 m square starts at 501000, so it
            // reaches 501200 and 5000200, and together they give this box.
            Assert.Equal(new[] { 500000.0, 501200, 5000000, 5000200 }, new[] { xmin, xmax, ymin, ymax });

            Shape first = file.Read(), second = file.Read();
            Assert.Null(file.Read());
            Assert.Equal(10000, first.Area(), 6);
            Assert.Equal(40000, second.Area(), 6);
            // Node 0 to node 4 runs along all four sides of the 100 m square, 4 * 100 = 400; the
            // ring has five nodes because it repeats its first node at the end.
            Assert.Equal(400, first.Distance(0, 4), 6);
            Assert.Equal(5, first.NodeCount);

            DataRecord record = first.Attribute;
            Assert.Equal(4, record.Count);
            Assert.Equal("NAME", record.GetColumnNameByIndex(0));
            Assert.Equal("Meadow", record.GetFieldByIndex(0).StringField);
            // The first record keeps its AREA of 10000.00 because only its NAME changed, and its
            // stored 'T' reads as LogicalTrue.
            Assert.Equal(10000, record.GetFieldByIndex(1).NumberField);
            Assert.Equal(FieldType.NumberType, record.GetFieldByIndex(1).FieldType);
            Assert.Equal(LogicalValue.LogicalTrue, record.GetFieldByIndex(2).LogicalField);
            Assert.Equal(new DateTime(2024, 5, 1), record.GetFieldByIndex(3).DateField);
            // GetAttribute fetches shape 1's record by its index; the read back keeps shape 1's
            // edited values.
            DataRecord other = file.GetAttribute(1);
            Assert.Equal("Lake", other.GetFieldByIndex(0).StringField);
            Assert.Equal(123.25, other.GetFieldByIndex(1).NumberField);
            Assert.Equal(LogicalValue.LogicalYes, other.GetFieldByIndex(2).LogicalField);
            Assert.Equal(new DateTime(2020, 2, 29), other.GetFieldByIndex(3).DateField);

            // select by a latitude and longitude inside the second square, then by a box around the first
            Position utm = Utm33(501150, 5000050);
            // The position holds only the latitude and longitude of UTM 33N 501150, 5000050, which
            // lies within the second square's 501000–501200 by 5000000–5000200.
            file.SelectByIsInside(new Position { Latitude = utm.Latitude, Longitude = utm.Longitude });
            Shape inside = file.Read();
            Assert.Equal(1, inside.ShapeID);
            Assert.Null(file.Read());
            // The box 499990–500010 by 4999990–5000010 covers only the first square's south-west
            // corner; the second square starts at 501000 and so stays out.
            file.SelectByBoundingBoxAndResolution(499990, 500010, 4999990, 5000010, 0);
            Assert.Equal(0, file.Read().ShapeID);
            Assert.Null(file.Read());
            file.Close();

            // the point file holds the first node of each shape, with the attributes
            file = new ShapeFile();
            file.Open(FilePath("pts.shp"), GpsShapeNET.FileMode.ReadOnly);
            Assert.Equal(ShapeFileType.SHAPE_TYPE_POINT, file.ShapeFileType);
            Assert.Null(file.DatumGridTemplate);
            // The box starts at easting 500500, so only the second shape's first node, at 501000,
            // 5000000, falls inside it; the first shape's node at 500000 does not.
            file.SelectByBoundingBoxAndResolution(500500, 502000, 4999000, 5001000, 10);
            Shape point = file.Read();
            Assert.Null(file.Read());
            Assert.Equal(new[] { 501000.0, 5000000 }, new[] { point.X, point.Y });
            Assert.Equal("Lake", point.Attribute.GetFieldByIndex(0).StringField);
            file.Close();
        }
        [Fact]
        public void AppendsToAFile_CopiesItWithItsSelection_AndSelectsThroughItsWrittenCache()
        {
            var file = new ShapeFile();
            file.Open(FilePath("lines.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            // The closed squares are stored as Z polylines, and the three shapes have sizes 10, 1
            // and 5.
            file.ShapeFileType = ShapeFileType.SHAPE_TYPE_POLYLINE_Z;
            file.Write(Square(0, 0, 10));
            file.Close();
            // FILE_APPEND keeps shape 0 and adds shapes 1 and 2 after it.
            file.Open(FilePath("lines.shp"), GpsShapeNET.FileMode.FILE_APPEND);
            file.Write(Square(20, 0, 1));
            file.Write(Square(40, 0, 5));
            file.Close();

            file.Open(FilePath("lines.shp"), GpsShapeNET.FileMode.ReadOnly);
            file.GetBoundingBox(out _, out double xmax, out _, out _, out _, out _, out _, out _);
            // xmax comes from the last square, 40 + 5 = 45, so the file's box includes the
            // appended shapes.
            Assert.Equal(45, xmax);
            // Starting x at 15 leaves out shape 0 (x 0–10) and keeps shape 1 (20–21) and shape 2
            // (40–45).
            file.SelectByBoundingBoxAndResolution(15, 50, -1, 11, 0);
            // The copy keeps this selection and can still be read after the original is closed.
            ShapeFile copy = file.Copy();
            file.WriteCache();
            file.Close();
            Assert.True(File.Exists(FilePath("lines.gtc")));
            // the selection's shapes come smallest first
            Assert.Equal(new[] { 1, 2 }, new[] { copy.Read().ShapeID, copy.Read().ShapeID });
            Assert.Null(copy.Read());
            copy.Close();

            // a resolution of 2 leaves out the 1 m square, read again through the cache file
            file.Open(FilePath("lines.shp"), GpsShapeNET.FileMode.ReadOnly);
            // This box covers all three shapes. Resolution 2 drops the size-1 square, shape 1, and
            // the rest come smallest first: shape 2 (size 5), then shape 0 (size 10).
            file.SelectByBoundingBoxAndResolution(-1, 50, -1, 11, 2);
            Assert.Equal(new[] { 2, 0 }, new[] { file.Read().ShapeID, file.Read().ShapeID });
            Assert.Null(file.Read());
            // SelectAll drops the selection, so reading starts again at shape 0.
            file.SelectAll();
            Assert.Equal(0, file.Read().ShapeID);
            file.Close();
        }

        [Fact]
        public void ReadsProjectionsOfADatumAGridAndAnUnknownProjection()
        {
            string geographic = "GEOGCS[\"GCS_WGS_1984\", DATUM[\"D_WGS_1984\", SPHEROID[\"WGS_1984\",6378137,298.257223563]], PRIMEM[\"Greenwich\",0], UNIT[\"Degree\",0.017453292519943295]]";
            string ed50 = "GEOGCS[\"GCS_European_1950\",DATUM[\"D_European_1950\",SPHEROID[\"International_1924\",6378388.0,297.0]],PRIMEM[\"Greenwich\",0.0],UNIT[\"Degree\",0.0174532925199433]]";
            string tm = "PROJCS[\"ED_1950_TM\"," + ed50 + ",PROJECTION[\"Transverse_Mercator\"],PARAMETER[\"False_Easting\",1640.4199475065616],PARAMETER[\"False_Northing\",0.0],"
                + "PARAMETER[\"Central_Meridian\",9.0],PARAMETER[\"Scale_Factor\",1.0],PARAMETER[\"Latitude_Of_Origin\",0.0],UNIT[\"Foot\",0.3048]]";
            string lambert = tm.Replace("Transverse_Mercator", "Lambert_Conformal_Conic");
            var file = new ShapeFile();
            // An empty shape file is written once. Each case below overwrites only p.prj and opens
            // the file with a new object.
            file.Open(FilePath("p.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            file.Close();

            File.WriteAllText(FilePath("p.prj"), geographic);
            file = new ShapeFile();
            file.Open(FilePath("p.shp"), GpsShapeNET.FileMode.ReadOnly);
            // A plain geographic WKT gives a datum template with no grid.
            Assert.Equal(Datum.dtWGS84, file.DatumGridTemplate.Datum);
            Assert.Equal(Grid.None, file.DatumGridTemplate.Grid);
            file.Close();

            File.WriteAllText(FilePath("p.prj"), tm);
            file = new ShapeFile();
            file.Open(FilePath("p.shp"), GpsShapeNET.FileMode.ReadOnly);
            Position template = file.DatumGridTemplate;
            // A Transverse Mercator PROJCS gives a custom grid over a custom datum, whose
            // semi-major axis comes from the SPHEROID values.
            Assert.Equal(Grid.Custom, template.Grid);
            Assert.Equal(6378388.0, template.CustomDatum.SemiMajorAxis);
            // False_Easting is in feet and is converted with the Foot factor, 1640.4199475065616 *
            // 0.3048 = 500.0, which is checked to six decimals.
            Assert.Equal(500.0, template.CustomGrid.FalseEasting, 6);
            // Central_Meridian 9.0 becomes the grid's LongitudeOfOrigin.
            Assert.Equal(9.0, template.CustomGrid.LongitudeOfOrigin);
            file.Close();

            File.WriteAllText(FilePath("p.prj"), lambert);
            file = new ShapeFile();
            file.Open(FilePath("p.shp"), GpsShapeNET.FileMode.ReadOnly);
            // With the same parameters but Lambert_Conformal_Conic as the projection name, no
            // template comes back.
            Assert.Null(file.DatumGridTemplate);
            file.Close();
        }

        [Fact]
        public void ErrorPaths_MissingFileBadIndexAndReadOnlyFile()
        {
            var file = new ShapeFile();
            var missing = Assert.Throws<GpsException>(() => file.Open(FilePath("none.shp"), GpsShapeNET.FileMode.ReadOnly));
            // The file that cannot be opened gives error code 10001, and the object stays closed,
            // so Read throws as well.
            Assert.Equal(10001, missing.ErrorCode);
            Assert.False(file.IsOpen);
            Assert.Throws<GpsException>(() => file.Read());

            file.Open(FilePath("one.shp"), GpsShapeNET.FileMode.FILE_WRITE);
            file.ShapeFileType = ShapeFileType.SHAPE_TYPE_POLYLINE;
            file.Write(Square(0, 0, 1));
            file.Close();
            file.Open(FilePath("one.shp"), GpsShapeNET.FileMode.ReadOnly);
            // A read-only file refuses Write, and Seek(2) lies past the only shape, which has
            // index 0.
            Assert.Throws<GpsException>(() => file.Write(Square(0, 0, 1)));
            Assert.Throws<GpsException>(() => file.Seek(2));
            // No .dbf was written for one.shp, so the attribute look-up returns null instead of
            // throwing.
            Assert.Null(file.GetAttribute(0));
            Shape shape = file.Read();
            // The square's node indices run from 0 to 4, so 5 fails with code 10002; part index 1
            // fails on this one-part shape, and so does the copy that asks for part 1.
            Assert.Equal(10002, Assert.Throws<GpsException>(() => shape.NodeIndex = 5).ErrorCode);
            Assert.Throws<GpsException>(() => shape.PartIndex = 1);
            Assert.Throws<GpsException>(() => shape.Copy(0, 1));
            // A new DataRecord has no columns, so index 0 is out of range.
            Assert.Throws<GpsException>(() => new DataRecord().GetFieldByIndex(0));
            // The failed Seek leaves the file usable, and seeking to 0 reads the square again.
            file.Seek(0);
            Assert.Equal(5, file.Read().NodeCount);
            file.Close();
        }
    }
}
