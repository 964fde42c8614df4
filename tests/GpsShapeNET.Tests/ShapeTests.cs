/*
 * Builds Shape objects in memory and checks their geometry: node and part editing, area with
 * islands, point-in-shape tests, nearest-node and nearest-segment search, and datum and grid
 * conversion. Square and AddRing make closed five-node rings whose last node repeats the first.
 * The ring's direction sets the sign of its area, clockwise positive and counter-clockwise
 * negative. Square is internal so that ShapeFileTests can build its files from the same squares.
 */
using GpsShapeNET;
using GpsToolsNET;
using GpsViewNET;
using Xunit;

namespace GpsShapeNET.Tests
{
    public class ShapeTests
    {
        private static Position LatLon(double lat, double lon) => new Position { Latitude = lat, Longitude = lon };

        internal static Shape Square(double x, double y, double size, bool clockwise = true)
        {
            var shape = new Shape();
            AddRing(shape, x, y, size, clockwise);
            return shape;
        }

        private static void AddRing(Shape shape, double x, double y, double size, bool clockwise)
        {
            // The clockwise order goes up the west side first, and the other order goes east along
            // the south side first. Both orders end on the start corner, which closes the ring.
            double[] xs = clockwise ? new[] { x, x, x + size, x + size, x } : new[] { x, x + size, x + size, x, x };
            double[] ys = clockwise ? new[] { y, y + size, y + size, y, y } : new[] { y, y, y + size, y + size, y };
            for (int i = 0; i < 5; i++) shape.AddNode(xs[i], ys[i], 0, 0);
        }

        [Fact]
        public void BuildsAFenceFromPositions_FindsNodesAndInsidePoints()
        {
            // as the program draws a fence: a WGS84 template, then NewNode(-1) and Position for each corner
            var fence = new Shape { DatumGridTemplate = new Position { Datum = Datum.dtWGS84 } };
            foreach (var (lat, lon) in new[] { (59.0, 10.0), (59.1, 10.0), (59.1, 10.2), (59.0, 10.2), (59.0, 10.0) })
            {
                // NewNode(-1) appends a node and makes it current, so the Position set on the next
                // line fills in that node.
                fence.NewNode(-1);
                fence.Position = LatLon(lat, lon);
            }
            Assert.Equal(5, fence.NodeCount);
            fence.NodeIndex = 2;
            Assert.Equal(59.1, fence.Position.Latitude, 9);
            Assert.Equal(10.2, fence.Position.Longitude, 9);
            // The NodeID is kept so the test can check later that FindClosestNode lands on this
            // same node.
            int id = fence.NodeID;

            Assert.True(fence.IsInside(LatLon(59.05, 10.1)));
            Assert.False(fence.IsInside(LatLon(59.15, 10.1)));

            fence.NodeIndex = 0;
            // The query point is 0.01 south of node 2 at (59.1, 10.2), so the returned 0.01 is in
            // the shape's own degree units, and node 2 becomes current.
            Assert.Equal(0.01, fence.FindClosestNode(LatLon(59.09, 10.2)), 9);
            Assert.Equal(2, fence.NodeIndex);
            Assert.Equal(id, fence.NodeID);

            double metres = LatLon(59.0, 10.0).Distance(LatLon(59.1, 10.0), (int)DistanceMethod.dmEllipsoidal);
            // Distance(0, 1) over geographic nodes equals the ellipsoidal distance in metres
            // between those two corners.
            Assert.Equal(metres, fence.Distance(0, 1), 6);

            // the same corners in UTM zone 32N
            fence.ConvertDatumGrid(new Position { Grid = Grid.gtUTM, Zone = "32N" });
            var corner = new Position { Grid = Grid.gtUTM, Zone = "32N", Latitude = 59.1, Longitude = 10.2 };
            fence.NodeIndex = 2;
            Assert.Equal(corner.Easting, fence.X, 6);
            Assert.Equal(corner.Northing, fence.Y, 6);
            Assert.True(fence.IsInside(LatLon(59.05, 10.1)));
        }

        [Fact]
        public void PolygonRules_AreaIslandsCopiesAndIntersections()
        {
            var shape = Square(0, 0, 10);
            shape.NewPart(-1);
            AddRing(shape, 2, 2, 2, false);
            Assert.True(shape.IsCleanPolygon);
            // The outer square is 10 * 10 = 100 and the counter-clockwise 2 * 2 island counts as
            // -4, for 96 in all; PartArea reports the current part, which is the island just
            // added.
            Assert.Equal(96, shape.Area());
            Assert.Equal(-4, shape.PartArea());
            // (3, 3) lies inside the island, in the hole, so it is not inside the shape.
            Assert.False(shape.IsInside(3, 3));
            Assert.True(shape.IsInside(1, 1));

            // an island running the same way as its outer part is not a clean polygon
            shape.InvertPart();
            Assert.False(shape.IsCleanPolygon);
            Assert.Equal(0, shape.Area());
            shape.InvertPart();

            // The copy is independent: deleting part 1 from it leaves the original at 96.
            Shape outer = shape.Copy();
            outer.PartIndex = 1;
            outer.DeletePart();
            Assert.Equal(1, outer.PartCount);
            Assert.Equal(100, outer.Area());
            Assert.Equal(96, shape.Area());
            // Copy(1, 1) takes only the island ring, whose x range is 2 to 4.
            Shape island = shape.Copy(1, 1);
            Assert.Equal(5, island.TotalNodeCount);
            island.GetBoundingBox(out double xmin, out double xmax, out _, out _, out _, out _, out _, out _);
            Assert.Equal(new[] { 2.0, 4 }, new[] { xmin, xmax });

            var figureEight = new Shape();
            // The edges (0,10)–(10,0) and (10,10)–(0,0) cross each other.
            foreach (var (x, y) in new[] { (0, 0), (0, 10), (10, 0), (10, 10), (0, 0) }) figureEight.AddNode(x, y, 0, 0);
            Assert.False(figureEight.IsCleanPolygon);

            Assert.True(outer.IsIntersecting(Square(5, 5, 10)));
            Assert.False(outer.IsIntersecting(Square(20, 20, 5)));

            // (5, -1) is 1 below the edge from node 3 at (10, 0) to node 4 at (0, 0), so it
            // returns 1, and the segment's first node, 3, becomes current.
            Assert.Equal(1, outer.FindClosestVector(5, -1));
            Assert.Equal(3, outer.NodeIndex);
            outer.ClearShape();
            Assert.Equal(0, outer.TotalNodeCount);
        }

        [Fact]
        public void NodeEditing_KeepsOrderAndBoundingBoxOverManyNodes_AndFixedShapes()
        {
            var line = new Shape();
            for (int i = 0; i < 150; i++) line.AddNode(i, 0, 0, 0);
            line.NodeIndex = 0;
            // NewNode(0) inserts before the first node, which is set to x = -1, so node i then
            // holds x = i - 1. Index 76 therefore falls between x = 74 and x = 75, and 74.5 keeps
            // x rising across all 152 nodes.
            line.NewNode(0);
            line.SetNode(-1, 0, 0, 0);
            line.NewNode(76);
            line.SetNode(74.5, 0, 0, 0);
            Assert.Equal(152, line.NodeCount);
            double last = double.MinValue;
            for (int i = 0; i < line.NodeCount; i++)
            {
                line.NodeIndex = i;
                Assert.True(line.X > last);
                last = line.X;
            }
            line.NodeIndex = 0;
            // Deleting the -1 node brings xmin back to 0, and Distance(0, -1) to the last node
            // adds up the steps along the x axis to 149.
            line.DeleteNode();
            line.GetBoundingBox(out double xmin, out double xmax, out _, out _, out _, out _, out _, out _);
            Assert.Equal(new[] { 0.0, 149 }, new[] { xmin, xmax });
            Assert.Equal(149, line.Distance(0, -1));

            var fixedShape = new Shape();
            // Fixed sizes allocate the parts and nodes up front, 3 + 2 = 5 nodes. NewNode throws
            // while FixedSize is set; once it is cleared a node can be appended, and the node set
            // earlier keeps its values.
            fixedShape.FixedPartCount(2);
            fixedShape.FixedNodeCount(0, 3);
            fixedShape.FixedNodeCount(1, 2);
            Assert.Equal(5, fixedShape.TotalNodeCount);
            fixedShape.PartIndex = 1;
            fixedShape.NodeIndex = 1;
            fixedShape.SetNode(7, 8, 0, 0);
            Assert.Throws<GpsException>(() => fixedShape.NewNode(-1));
            fixedShape.FixedSize = false;
            fixedShape.NewNode(-1);
            fixedShape.PartIndex = 1;
            fixedShape.NodeIndex = 1;
            Assert.Equal(new[] { 7.0, 8 }, new[] { fixedShape.X, fixedShape.Y });
            Assert.Equal(6, fixedShape.TotalNodeCount);
        }
    }
}
