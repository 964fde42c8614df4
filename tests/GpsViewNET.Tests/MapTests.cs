/*
 * Drives the GpsViewNET map control inside a shown 720 × 360 form. It opens and merges map
 * libraries, including one the test writes and XOR-encrypts, creates draw objects on layers and
 * finds them, and hit-tests them. It also projects between positions and pixels under zoom,
 * rotation and offset, and checks asynchronous drawing and mouse events. Each test gets a new form
 * and map, opened on the world library with the standard icons merged, the Objects layer active
 * and the view centred at 0, 0. Dispose closes the form and the map with it.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using GpsShapeNET;
using GpsToolsNET;
using GpsViewNET;
using Xunit;

namespace GpsViewNET.Tests
{
    // The map control as SyveRix uses it, on the map libraries that ship with it, in a window.
    public class MapTests : IDisposable
    {
        // a Map whose mouse can be pressed and that can be painted
        private class ClickMap : GpsViewNET.Map
        {
            // Control.OnMouseDown, which the event of the same name hides
            public void Press(int x, int y) => typeof(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
                .Invoke(this, new object[] { new MouseEventArgs(MouseButtons.Left, 1, x, y, 0) });
            /// <summary>
            /// OnPaint runs directly on the calling thread, so an exception thrown from a drawing
            /// handler reaches the test.
            /// </summary>
            public void Repaint() => OnPaint(new PaintEventArgs(CreateGraphics(), ClientRectangle));
        }

        /// <summary>
        /// The path is found once, when the class is first used, so a missing folder fails that
        /// first use.
        /// </summary>
        private static readonly string Maps = FindMaps();
        private readonly Form m_form = new Form { ClientSize = new System.Drawing.Size(720, 360) };
        private readonly ClickMap m_map = new ClickMap { Dock = DockStyle.Fill };

        /// <summary>
        /// Walks up from the test's base directory, parent by parent, until the Maps subfolder
        /// exists, and returns its path; reaching the root without finding it throws.
        /// </summary>
        private static string FindMaps()
        {
            for (var dir = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory); dir != null; dir = dir.Parent)
                if (Directory.Exists(Path.Combine(dir.FullName, "SyveRix", "src", "Maps")))
                    return Path.Combine(dir.FullName, "SyveRix", "src", "Maps");
            throw new DirectoryNotFoundException("SyveRix/src/Maps");
        }

        private static Position At(double latitude, double longitude) => new Position { Latitude = latitude, Longitude = longitude };

        public MapTests()
        {
            m_form.Controls.Add(m_map);
            m_form.Show();
            m_map.Open(Path.Combine(Maps, "worldmap2.maplib"));
            m_map.Merge(Path.Combine(Maps, "standardicons.MapLib"));
            // ActiveLayer picks the layer that new objects go into; later, a name that is not yet
            // in use adds a layer.
            m_map.ActiveLayer("Objects");
            m_map.Position = At(0, 0);
        }

        public void Dispose() { m_form.Dispose(); }

        // the point of the control where the position shows
        private System.Drawing.Point ClientPoint(Position position)
        {
            // The position's offset from the centre point is added to the middle of the control,
            // less OffsetX and OffsetY. At the centre with zero offsets this gives Width / 2,
            // Height / 2.
            GpsViewNET.Point centre = m_map.Position2Point(m_map.Position), point = m_map.Position2Point(position);
            return new System.Drawing.Point(point.X - centre.X + m_map.Width / 2 - m_map.OffsetX, point.Y - centre.Y + m_map.Height / 2 - m_map.OffsetY);
        }

        // a map library of one map and one icon, written as gtMapLib reads it, XOR-encrypted with the key
        private static void WriteLibrary(string path, string key)
        {
            var latin1 = Encoding.GetEncoding(28591);
            BinaryWriter w = null;
            // A string is written as an int32 length followed by that many Latin-1 bytes (code
            // page 28591).
            void Str(string s) { w.Write(s.Length); w.Write(latin1.GetBytes(s)); }
            // Writes ten int32 values and then 16 zero bytes; the fourth int packs 1 into its low
            // 16 bits and 24 into its high 16 bits.
            void Dib() { w.Write(new[] { 40, 2, 2, 1 | 24 << 16, 0, 16, 0, 0, 0, 0 }.SelectMany(BitConverter.GetBytes).ToArray()); w.Write(new byte[16]); }
            var map = new MemoryStream(); var icon = new MemoryStream();
            w = new BinaryWriter(map);
            Str("Square"); w.Write((short)0); w.Write((short)0); Str(""); w.Write(1);
            foreach (var d in new[] { 10.0, 20.0, 0, 0, 12, 20, 2, 0, 10, 18, 0, 2 }) w.Write(d);
            w.Write(1); w.Write(4); w.Write(2); w.Write(Encoding.ASCII.GetBytes("kindis")); Dib();
            w = new BinaryWriter(icon);
            Str("Pin"); Str("A pin"); w.Write(0); w.Write(0); w.Write(0); Dib();
            var chunks = new MemoryStream();
            // Each chunk is a four-character id, its length as an int32, and then its bytes.
            foreach (var (id, data) in new[] { ("MAP ", map), ("ICON", icon) })
            {
                chunks.Write(Encoding.ASCII.GetBytes(id), 0, 4);
                chunks.Write(BitConverter.GetBytes((int)data.Length), 0, 4);
                data.WriteTo(chunks);
            }
            byte[] bytes = chunks.ToArray();
            // The key index starts at 12 because 12 plain header bytes ("GTML" and two int32
            // values) come before the chunks, so each byte is keyed by its file offset. With the
            // six-letter key, chunk byte 0 uses key[0], since 12 % 6 = 0.
            for (int i = 0; i < bytes.Length; i++) bytes[i] ^= (byte)key[(12 + i) % key.Length];
            File.WriteAllBytes(path, Encoding.ASCII.GetBytes("GTML").Concat(BitConverter.GetBytes(4)).Concat(BitConverter.GetBytes(1)).Concat(bytes).ToArray());
        }

        [Fact]
        public void OpensAndMergesMapLibraries_ListsMapsAndIcons_ReadsEncryptedOnesWithTheirKey()
        {
            MapLib lib = m_map.MapLib;
            // Indexes are 1-based. The world library holds one map, "World", and the merged
            // standard icons give ten, with "Default" first and 16 pixels wide.
            Assert.Equal(1, lib.MapDataCount);
            Assert.Equal("World", lib.GetMapDataByIndex(1).Name);
            Assert.Equal(10, lib.IconDataCount);
            Assert.Equal("Default", lib.GetIconDataByIndex(1).Name);
            Assert.Equal(16, lib.GetIconDataByName("Default").Size.X);
            // Merging adds to the icons already loaded, 10 + 4 = 14.
            m_map.Merge(Path.Combine(Maps, "mappointicons.MapLib"));
            Assert.Equal(14, m_map.MapLib.IconDataCount);

            string path = Path.Combine(Path.GetTempPath(), "gvt" + Guid.NewGuid().ToString("N") + ".maplib");
            try
            {
                WriteLibrary(path, "secret");
                m_map.Open(path, "secret");              // Open drops what was open before
                Assert.Equal("Square", m_map.MapLib.GetMapDataByIndex(1).Name);
                Assert.Equal("A pin", m_map.MapLib.GetIconDataByIndex(1).Description);
                Assert.Equal(1, m_map.MapLib.IconDataCount);
                m_map.ActiveLayer("Objects");
                var pin = m_map.NewIcon("pin");           // icon names match whatever their case
                pin.Position = At(19, 11);
                // Converting the pin's position to a point and back keeps longitude 11 to six
                // decimals.
                Assert.Equal(11, m_map.Point2Position(m_map.Position2Point(pin.Position)).Longitude, 6);
                Assert.Throws<GpsException>(() => m_map.Open(path));    // without the key it reads as damaged
            }
            finally { File.Delete(path); }
            // A project file that is not a map library is rejected with a GpsException.
            Assert.Throws<GpsException>(() => m_map.Open(Path.Combine(Maps, "..", "SyveRix.vbproj")));
        }

        [Fact]
        public void MakesEveryKindOfObjectInTheActiveLayer_FindsAndDeletesThem()
        {
            var ellipse = m_map.NewEllipse(); ellipse.Position = At(10, 10); ellipse.Width = 20; ellipse.Height = 20;
            var rectangle = m_map.NewRectangle(); rectangle.Position1 = At(40, -40); rectangle.Position2 = At(30, -30);
            var line = m_map.NewLine(); line.Position1 = At(-10, -10); line.Position2 = At(-20, 20);
            var label = m_map.NewLabel(); label.Position = At(-40, 100); label.Text = "here"; label.Width = 40; label.Height = 20;
            // "Car" is one of the merged standard icons; an unknown name throws, as checked below.
            var icon = m_map.NewIcon("Car"); icon.Position = At(50, 100);
            var route = new Shape { DatumGridTemplate = new Position() };
            // AddNode takes longitude as x and latitude as y. The route therefore runs from
            // latitude -10, longitude 120 to latitude -20, longitude 140, and its midpoint At(-15,
            // 130) is used as a hit point.
            route.AddNode(120, -10, 0, 0); route.AddNode(140, -20, 0, 0);
            var mapShape = m_map.NewMapShape(route);
            Assert.Throws<GpsException>(() => m_map.NewIcon("no such icon"));
            m_map.SetIndex(ellipse, -1);                   // the draw order, as SyveRix puts an object on top
            // The objects were created in order, from the ellipse at 1 to the map shape at 6.
            // Moving the ellipse to the top puts it at 6 and shifts the others down by one, so the
            // icon goes from 5 to 4.
            Assert.Equal(6, m_map.GetIndex(ellipse));
            Assert.Equal(4, m_map.GetIndex(icon));

            var objects = new IDrawObject[] { ellipse, rectangle, line, label, icon, mapShape };
            // Each hit point lies on its object: the ellipse's centre, inside the rectangle's
            // 30–40 by -40 to -30, the line's midpoint (-15, 5), the label and icon positions, and
            // the route's midpoint.
            var at = new[] { At(10, 10), At(35, -35), At(-15, 5), At(-40, 100), At(50, 100), At(-15, 130) };
            var kinds = new[] { ObjectType.otEllipse, ObjectType.RectangleObject, ObjectType.Line, ObjectType.otLabel, ObjectType.IconObject, ObjectType.MapShapeType };
            int[] ids = { ellipse.ID, rectangle.ID, line.ID, label.ID, icon.ID, mapShape.ID };
            for (int i = 0; i < objects.Length; i++)
            {
                Assert.Equal(kinds[i], m_map.GetByID(ids[i])?.ObjectType);
                // The null-conditional turns a miss into a null type, so a miss shows as a failed
                // assertion rather than an exception.
                Assert.Equal(kinds[i], m_map.GetByPosition(at[i], null)?.ObjectType);
            }

            // a disabled layer hides its objects from the look-ups; Clear and Delete remove them
            Layer objectsLayer = m_map.ActiveLayer("Objects");
            // A new name creates the layer and makes it active, so the next ellipse lands on Other
            // at the same spot as the first.
            Layer other = m_map.ActiveLayer("Other");
            var onOther = m_map.NewEllipse(); onOther.Position = At(10, 10); onOther.Width = 4; onOther.Height = 4;
            Assert.Equal(2, m_map.Layers.Count);
            Assert.True(other.IsObjectOnLayer(onOther));
            // The look-up returns the topmost hit, and the small ellipse on the newer layer covers
            // the first one.
            Assert.Equal(ObjectType.DOBJECT_ELLIPSE, m_map.GetByPosition(At(10, 10), null).ObjectType);
            Assert.Equal(onOther.ID, ((Ellipse)m_map.GetByPosition(At(10, 10), null)).ID);
            other.Enabled = false;
            // With Other disabled, the look-up falls through to the ellipse on Objects.
            Assert.Equal(ellipse.ID, ((Ellipse)m_map.GetByPosition(At(10, 10), null)).ID);
            m_map.Delete(ellipse);
            Assert.Null(m_map.GetByID(ids[0]));
            Assert.Null(m_map.GetByPosition(At(10, 10), null));
            // Clear empties the Objects layer, so the icon's ID no longer resolves; deleting the
            // Other layer removes its ellipse as well.
            objectsLayer.Clear();
            Assert.Null(m_map.GetByID(icon.ID));
            m_map.Layers.Delete(other);
            Assert.Equal(1, m_map.Layers.Count);
            Assert.Null(m_map.GetByID(onOther.ID));
        }

        [Fact]
        public void AMapShapeIsHitOnItsLinesNodesAndFill_NotElsewhereInItsBox()
        {
            var icon = m_map.NewIcon("Car"); icon.Position = At(20, 20);
            var route = new Shape { DatumGridTemplate = new Position() };
            // The route runs along the equator from longitude 0 to 40, then north along longitude
            // 40 to latitude 40. At(20, 20) and At(10, 30) lie within its box but on neither line.
            route.AddNode(0, 0, 0, 0); route.AddNode(40, 0, 0, 0); route.AddNode(40, 40, 0, 0);
            var mapShape = m_map.NewMapShape(route);          // above the icon, as SyveRix's routes
            mapShape.Border = new GpsViewNET.Pen { Width = 2 };
            mapShape.NodeTemplate = m_map.NewIcon("Default");
            // With no fill, the map shape above the icon lets the hit reach the icon, and At(10,
            // 30) hits nothing.
            Assert.Equal(icon.ID, ((GpsViewNET.Icon)m_map.GetByPosition(At(20, 20), null)).ID);
            Assert.Null(m_map.GetByPosition(At(10, 30), null));
            // At(0, 20) lies on the equator segment.
            Assert.Equal(mapShape.ID, ((MapShape)m_map.GetByPosition(At(0, 20), null)).ID);
            Assert.Equal(mapShape.ID, ((MapShape)m_map.GetByPosition(At(3, 37), null)).ID);   // the corner's icon
            // An opaque fill makes the route's inside count. At(10, 30) is inside it, since
            // latitude 10 is below the diagonal's 30 at longitude 30.
            mapShape.Background = new GpsViewNET.Brush(0, 0, 255) { Transparent = false };
            Assert.Equal(mapShape.ID, ((MapShape)m_map.GetByPosition(At(10, 30), null)).ID);
        }

        [Fact]
        public void ZoomRotationAndOffset_MoveWherePositionsShow()
        {
            Position east = At(0, 30);
            GpsViewNET.Point centre = m_map.Position2Point(At(0, 0)), point = m_map.Position2Point(east);
            Position back = m_map.Point2Position(point);
            Assert.Equal(0, back.Latitude, 6);
            Assert.Equal(30, back.Longitude, 6);
            Assert.Equal(60, point.X - centre.X);           // the world map has 2 pixels a degree

            m_map.Zoom = 2;
            m_map.Update();
            centre = m_map.Position2Point(At(0, 0)); point = m_map.Position2Point(east);
            // Zoom 2 doubles the pixels per degree, so 30 degrees becomes 120 pixels.
            Assert.Equal(120, point.X - centre.X);
            m_map.Rotation = 90;                            // clockwise: east shows below the centre
            m_map.Update();
            centre = m_map.Position2Point(At(0, 0)); point = m_map.Position2Point(east);
            // A 90-degree turn moves the 120 pixels from the x axis to the y axis.
            Assert.Equal(0, point.X - centre.X);
            Assert.Equal(120, point.Y - centre.Y);

            m_map.Rotation = 0;
            m_map.Zoom = 1;
            Position pressed = null;
            m_map.OnMouseDown += (button, shift, position, p) => pressed = position;
            m_map.OffsetX = 20;                             // the view moves 20 pixels, 10 degrees, east
            m_map.Update();
            // Pressing the middle of the control reports the position under it; with the 20-pixel
            // offset at 2 pixels a degree, that is longitude 10.
            m_map.Press(m_map.Width / 2, m_map.Height / 2);
            Assert.Equal(10, pressed.Longitude, 0);
        }

        [Fact]
        public void UpdateAsyncDrawsTheObjects_AClickOnOneRaisesOnObjectDown()
        {
            var ellipse = m_map.NewEllipse();
            ellipse.Position = At(20, 40); ellipse.Width = 21; ellipse.Height = 21;
            ellipse.Brush = new GpsViewNET.Brush(255, 0, 0) { Transparent = false };
            bool drawn = false, thrown = false;
            // The handler throws only on the first paint, so the direct Repaint fails while the
            // asynchronous pass below completes.
            m_map.OnDraw += (sender, g) => { if (!thrown) { thrown = true; throw new InvalidOperationException(); } };
            Assert.Throws<InvalidOperationException>(() => m_map.Repaint());
            m_map.OnDrawComplete += (sender, e) => drawn = true;
            m_map.UpdateAsync();                            // a paint whose OnDraw threw leaves the map drawing
            // Application.DoEvents pumps the form's messages so the background drawing can finish
            // and raise OnDrawComplete; the wait gives up after 20 seconds.
            for (var until = DateTime.Now.AddSeconds(20); !drawn && DateTime.Now < until;) Application.DoEvents();
            Assert.True(drawn);
            var shot = new System.Drawing.Bitmap(m_map.Width, m_map.Height);
            // DrawToBitmap captures the control as shown, and the pixel at the ellipse's centre
            // must be its opaque red.
            m_map.DrawToBitmap(shot, new System.Drawing.Rectangle(0, 0, m_map.Width, m_map.Height));
            System.Drawing.Point at = ClientPoint(ellipse.Position);
            Assert.Equal(System.Drawing.Color.FromArgb(255, 0, 0).ToArgb(), shot.GetPixel(at.X, at.Y).ToArgb());

            IDrawObject down = null;
            Position where = null;
            bool mouseDown = false;
            m_map.OnObjectDown += (button, shift, position, point, obj) => { down = obj; where = position; };
            m_map.OnMouseDown += (button, shift, position, point) => mouseDown = true;
            // Three pixels right of the centre, at 2 pixels a degree, is 1.5 degrees east:
            // latitude 20, longitude 41.5.
            m_map.Press(at.X + 3, at.Y);
            Assert.Equal(ellipse.ID, ((Ellipse)down).ID);
            Assert.Equal(20, where.Latitude, 0);
            Assert.Equal(41.5, where.Longitude, 0);
            Assert.False(mouseDown);                        // an object takes the press
            // 100 pixels right, 50 degrees east, is clear of the ellipse, so the map's own
            // mouse-down fires.
            m_map.Press(at.X + 100, at.Y);
            Assert.True(mouseDown);
        }

        [Fact]
        public void ADrawingPassLeavesALabelsTextToTheFormsThread()
        {
            // libgdiplus lays text out with pango, which corrupts memory when two threads do so at once
            var label = m_map.NewLabel(); label.Position = At(-25, 134); label.Text = "Australia";
            bool drawn = false;
            m_map.OnDrawComplete += (sender, e) => drawn = true;
            // Starts a drawing pass in the background, and measuring the label's text waits for
            // the form's thread.
            m_map.UpdateAsync();
            System.Threading.Thread.Sleep(2000);          // the form's thread takes no messages
            Assert.Equal(0, label.Width);                   // so the text is not measured yet
            // Pumping messages lets the form's thread measure the label and lets the drawing pass
            // finish.
            for (var until = DateTime.Now.AddSeconds(20); !drawn && DateTime.Now < until;) Application.DoEvents();
            Assert.True(drawn);
            Assert.True(label.Width > 0);
        }
    }
}
