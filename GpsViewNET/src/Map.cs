using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.IO;
using System.Threading;
using System.Runtime.InteropServices;
/// \defgroup GpsTools GpsViewNET - Map Display 
/// Classes for displaying and editing maps. These classes can be embedded in 
/// Windows Forms applications, or generate images for Web applications.
namespace GpsViewNET
{
  /// <summary>
  /// A Map control which displays maps. This is a wrapper around the C++ gtViewer class.
  /// </summary>
  public partial class Map : Control
  {
  public Map()
  {
    m_onObjectDown = null;
    m_onObjectUp = null;
    m_onMouseDown = null;
    m_onMouseUp = null;
    m_onMouseMove = null;
    m_onDrawComplete = null;

    m_onDraw = null;

    // The live-instance count drives Dispose: when the last Map is disposed, the shared thread
    // pool is closed on a new thread.
    iMapCount++;

    gt_viewer = new gtViewer();
    image_format = ImageFormat.Png;

    MouseDown += new MouseEventHandler(Map_MouseDown);
    MouseUp += new MouseEventHandler(Map_MouseUp);
    MouseMove += new MouseEventHandler(Map_MouseMove);

    // The refresh object is wired to this control before the local reference is released, so its
    // Refresh and OnDrawCompleted events call back into this Map.
    gtRefresh r = gt_viewer.GetRefreshObject();
    r.SetControl(this);
    r.Refresh += new PeriodicUpdate(Refresh);
    r.OnDrawCompleted += new OnDrawCompleted(Map_OnDrawComplete);
    // Reference-counted release pattern used throughout: drop one reference and delete the native
    // object only when the count reaches zero, and skip it during runtime shutdown.
    if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
  }
  /// \brief Sets or gets the position that the map is centered on.
  /// \sa GpsToolsNET.Position
  public GpsToolsNET.Position Position
  {  
    get
    {
      m_check_disposed();
      gtPosition r = gt_viewer.GetPosition();
      GpsToolsNET.Position result;
      // A null native position yields a null result instead of an exception.
      if (r != null) result = r.GetNetPosition(); else result = null;
      if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
      return result;
    }
    set
    {
      m_check_disposed();
      gtPosition pos;
      // A null value is passed through to the viewer as a null native position.
      if (value != null) pos = new gtPosition(value);else pos = null;
      gt_viewer.SetPosition(pos);
      m_check_error();
    }
  }
  /// \brief The X coordinate of the map. See gtViewer for more information.
  public int OffsetX
  {  
    get
    {
      m_check_disposed();
      return gt_viewer.GetOffsetX();
    }
    set
    {
      m_check_disposed();
      gt_viewer.SetOffsetX(value);
      m_check_error();
    }
  }
  /// \brief The Y coordinate of the map. See gtViewer for more information.
  public int OffsetY
  {
    get
    {
      m_check_disposed();
      return gt_viewer.GetOffsetY();
    }
    set
    {
      m_check_disposed();
      gt_viewer.SetOffsetY(value);
      m_check_error();
    }
  }
  /// <summary> Opens a map file, decrypted with the given key.
  /// </summary>
  public void Open(string FileName, string EncryptionKey)
  {
    m_check_disposed();
    gtString file = new gtString(FileName);
    gtString key = new gtString(EncryptionKey);
    gt_viewer.Open(file, key);
    // Only the file string is released here; the key string is not.
    if (file != null && !System.Environment.HasShutdownStarted &&  file.ReleaseObject()==0) file.DestroyObject();
    m_check_error();
  }
  /// <summary> Opens a map file. See Open(string U1,string U2).
  /// </summary>
  public void Open(string FileName)
  {
    m_check_disposed();
    gtString file = new gtString(FileName);
    // Passing null as the key opens the file without decryption.
    gt_viewer.Open(file, null);
    if (file != null && !System.Environment.HasShutdownStarted &&  file.ReleaseObject()==0) file.DestroyObject();
    m_check_error();
  }
  /// <summary> Merges a map file. See Merge(string U1,string U2).
  /// </summary>
  public void Merge(string FileName, string EncryptionKey)
  {
    m_check_disposed();
    gtString key;
    gtString file = new gtString(FileName);
    key = new gtString(EncryptionKey);
    gt_viewer.Merge(file, key);
    if (file != null && !System.Environment.HasShutdownStarted &&  file.ReleaseObject()==0) file.DestroyObject();
    if (key != null && !System.Environment.HasShutdownStarted &&  key.ReleaseObject()==0) key.DestroyObject();
    m_check_error();
  }
  /// <summary> Merges a map file. See Merge(string U1,string U2).
  /// </summary>
  public void Merge(string FileName)
  {
    m_check_disposed();
    gtString file = new gtString(FileName);
    gt_viewer.Merge(file, null);
    if (file != null && !System.Environment.HasShutdownStarted &&  file.ReleaseObject()==0) file.DestroyObject();
    m_check_error();
  }
  /// <summary> Closes the current map file before a new open.
  /// </summary>
  public void Close()
  {
    m_check_disposed();
    gt_viewer.Close();
    m_check_error();
  }

  /// <summary>
  /// Generates a MemoryStream of the map. Use this to generate maps on the fly from a Web server or from a desktop
  /// renderer.
  /// </summary>
  /// <seealso cref="ImageFormat"/>
  /// <returns>The new MemoryStream.</returns>
  public MemoryStream GetImageStream()
  {
    // Every resource is declared before the try block so the catch block can release whatever was
    // acquired before a failure.
    gtDrawHandle draw_handle = null;
    Graphics g = null;
    Bitmap b = null;
    IntPtr hdc = new IntPtr(0);
    MemoryStream ms = null;

    try
    {
      m_check_disposed();
      // Set before drawing so the offscreen buffer below is always rebuilt at the current size.
      pending_update = true;
      ms = new MemoryStream();
      int w = Width, h = Height;
      b = new Bitmap(w, h);
      g = Graphics.FromImage(b);
      // This check follows m_check_disposed, so it only matters if that call returns on a disposed
      // map; a white bitmap is drawn but the returned stream stays empty.
      if (m_disposed)
      {
        System.Drawing.Color color = System.Drawing.Color.White;
        g.Clear(color);
        return ms;
      }
      gtWindow window = new gtWindow(0, 0, w, h);
      if (pending_update)
      {
        gt_viewer.SetSize(w, h);
        gt_viewer.DrawToOffscreen();
      }
      draw_handle = gt_viewer.GetDrawHandle();
      gtCriticalSection draw_lock = gt_viewer.GetDrawLock();
      // Lazily creates a draw handle that shares the viewer's draw lock, so screen and image
      // rendering use the same lock.
      if (draw_handle == null)
      {
        draw_handle = new gtDrawHandle(draw_lock, false);
        gt_viewer.SetDrawHandle(draw_handle);
      }

      // The HDC must be released from the draw handle before Graphics.ReleaseHdc and before Save,
      // because GDI+ cannot use the bitmap while the HDC is held.
      hdc = g.GetHdc();
      draw_handle.SetHDC(hdc);
      draw_handle.SetDrawArea(window);
      gt_viewer.DrawToScreen();
      draw_handle.ReleaseHDC();
      g.ReleaseHdc(hdc);
      pending_update = false;
      b.Save(ms, image_format);
      g.Dispose();
      b.Dispose();
    }
    catch (Exception)
    {
      // On failure the stream is still returned, either empty or partly written, instead of the
      // exception.
      pending_update = false;
      if (draw_handle != null) draw_handle.ReleaseHDC();

      if (g != null)
      {
        // ReleaseHdc is called only if GetHdc succeeded; a zero handle means it was never
        // acquired.
        if (hdc != new IntPtr(0)) g.ReleaseHdc(hdc); 
        g.Dispose();
      }
      if (b != null) b.Dispose();
    }

    return ms;
  }

  /// <summary>
  ///  Handles mouse events for web server map displays. This should be connected to the OnMouseDown event in the ASP script.
  /// </summary>
  /// <param name="sender"></param>
  /// <param name="e"></param>
  public void HandleWebEvents(Object sender, MouseEventArgs e)
  {
    // Web clients only report clicks, so only the mouse-down path is forwarded.
    Map_MouseDown(sender, e);
  }

  /// <summary>
  /// When the map is drawn as an image, the ImageFormat to use.
  /// </summary>
  public ImageFormat ImageFormat
  {
    set { image_format = value; }
    get { return image_format; }
  }
  /// <summary>
  /// Creates a new Icon from this map. An icon is a shape map located at a single position on the map surface. It can
  /// be placed at a different location using the SetPosition method.
  /// The icon will be drawn with a shape map. Use SetShapeMap to specify the new Icon's shape.
  /// See defaults.map for the possible names of shape maps in the default map configuration.
  /// </summary>
  /// <param name="Name">Name The name of the icon's shape. See defaults.map for a list of defined names.</param>
  /// <returns></returns>
  public Icon NewIcon(String Name)
  {
    m_check_disposed();
    gtIcon icon;
    gtString name = new gtString(Name);
    icon = gt_viewer.NewIcon(name);
    m_check_error();
    Icon result;
    if (icon != null) result = new Icon(icon);else result = null;
    return result;
  }
  /// <summary> Creates a new Rectangle on this Map. A rectangle has a start and end position. Use the SetStart and
  /// SetEnd methods to adjust the positions.
  /// </summary>
  public Rectangle NewRectangle()
  {
    m_check_disposed();
    gtRectangle rectangle = gt_viewer.NewRectangle();
    m_check_error();
    Rectangle result;
    if (rectangle != null) result = new Rectangle(rectangle);else result = null;
    return result;
  }
  /// <summary> Creates a new Ellipse on this Map. An ellipse has a start and end position. Use the SetStart and
  /// SetEnd methods to adjust the positions.
  /// </summary>
  public Ellipse NewEllipse()
  {
    m_check_disposed();
    gtEllipse ellipse = gt_viewer.NewEllipse();
    m_check_error();
    Ellipse result;
    if (ellipse != null) result = new Ellipse(ellipse);else result = null;
    return result;
  }
  /// <summary> Creates a new Line on this Map.
  /// </summary>
  public Line NewLine()
  {
    m_check_disposed();
    gtLine line = gt_viewer.NewLine();
    m_check_error();
    Line result;
    if (line != null) result = new Line(line);else result = null;
    // The Line wrapper is created from the native object before this reference is released, so the
    // count does not fall to zero while it is still needed.
    if (line != null && !System.Environment.HasShutdownStarted &&  line.ReleaseObject()==0) line.DestroyObject();
    return result;
  }
  /// <summary> Creates a new Label on this Map. A label must have a position, a text string, a font name, a font size,
  /// a color, and a opacity defined to draw.
  /// </summary>
  public Label NewLabel()
  {
    m_check_disposed();
    gtLabel label = gt_viewer.NewLabel();
    m_check_error();
    Label result;
    if (label != null) result = new Label(label);else result = null;
    return result;
  }
  /// <summary>
  /// Creates a new MapShapeFile from a GpsShapeNET.ShapeFile. See GpsShapeNET for more information.
  /// </summary>
  /// <param name="ShapeFile">The netorking GpsShapeNET.ShapeFile object. See GpsShapeNET for more information</param>
  /// <param name="LayerName">If passed, assigns the new MapShapeFile to a layer. The layer must already exist.</param>
  /// <returns></returns>
  public MapShapeFile NewMapShapeFile(GpsShapeNET.ShapeFile ShapeFile, String LayerName)
  {
    m_check_disposed();
    // The viewer size is set before the layer is built, so the shape file is laid out for the
    // current control size.
    gt_viewer.SetSize(Width, Height);
    gtMapShapeFile msf;
    gtString name;
    gtShapeFile shape_file = new gtShapeFile(ShapeFile);
    // An empty or null layer name creates the shape file without assigning it to a layer.
    if (LayerName != null && LayerName.Length > 0) name = new gtString(LayerName);
    else name = null;
    msf = gt_viewer.NewMapShapeFile(shape_file, name);
    m_check_error();
    MapShapeFile result;
    if (msf != null) result = new MapShapeFile(msf);else result = null;
    return result;
  }
  /// <summary>
  ///Creates a new MapShapeFile from a GpsShapeNET.ShapeFile. See GpsShapeNET for more information.
  /// </summary>
  /// <param name="ShapeFile"></param>
  /// <returns></returns>
  public MapShapeFile NewMapShapeFile(GpsShapeNET.ShapeFile ShapeFile)
  {
    m_check_disposed();
    return NewMapShapeFile(ShapeFile, null);
  }
  /// <summary>
  /// Retrieves a DOBJECT_VIEWER object handle by its unique ID.
  /// </summary>
  /// <param name="id">The unique ID number given to a DOBJECT_VIEWER object when created</param>
  /// <returns></returns>
  public IDrawObject GetByID(int id)
  {
    m_check_disposed();
    gtDrawObject s = gt_viewer.GetByHandle(id);
    m_check_error();
    return convIDrawObject.MakeIDrawObject(s);
  }
  /// <summary>
  /// Retrieves a DOBJECT_VIEWER object handle by its ordered index.
  /// </summary>
  /// <param name="id"></param>
  /// <returns></returns>
  public IDrawObject GetByIndex(int id)
  {
    m_check_disposed();
    gtDrawObject s = gt_viewer.GetByIndex(id);
    m_check_error();
    return convIDrawObject.MakeIDrawObject(s);
  }
  /// <summary>
  /// Gets a DOBJECT_VIEWER object by its position.
  /// </summary>
  /// <returns></returns>
  public IDrawObject GetByPosition(GpsToolsNET.Position objPosition, IDrawObject objDrawObject)
  {
    gtDrawObject result;
    gtPosition position;
    gtDrawObject draw = convIDrawObject.ExtractGtDrawObject(objDrawObject);
    position = new gtPosition(objPosition);
    result = gt_viewer.GetByPosition(position, draw);
    IDrawObject r = convIDrawObject.MakeIDrawObject(result);
    // The result is released only after it is wrapped; the lookup position is released last.
    if (result != null && !System.Environment.HasShutdownStarted &&  result.ReleaseObject()==0) result.DestroyObject();
    if (position != null && !System.Environment.HasShutdownStarted &&  position.ReleaseObject()==0) position.DestroyObject();
    return r;
  }
  /// <summary>
  /// Moves an object in the rendering sequence. Drawing proceeds from index 0.
  /// This allows certain objects to be drawn over others.
  /// </summary>
  /// <param name="objDrawObject">The object to move</param>
  /// <param name="Index">The new index</param>
  public void SetIndex(IDrawObject objDrawObject, int Index)
  {
    gtDrawObject draw = convIDrawObject.ExtractGtDrawObject(objDrawObject);
    gt_viewer.SetIndex(draw, Index);
  }
  /// <summary>
  /// Gets the location is the rendering sequence.
  /// </summary>
  /// <param name="objDrawObject">The drawing object to check</param>
  /// <returns></returns>
  public int GetIndex(IDrawObject objDrawObject)
  {
    gtDrawObject draw = convIDrawObject.ExtractGtDrawObject(objDrawObject);
    return gt_viewer.GetIndex(draw);
  }
  /// <summary>
  /// Updates the map. Call after any changes to the map. 
  /// </summary>
  public void Update()
  {
    m_check_disposed();
    // This marks the control for redraw, and the next OnPaint clears the flag.
    pending_update = true;
    gtDrawHandle draw_handle;
    gtCriticalSection draw_lock;
    draw_handle = gt_viewer.GetDrawHandle();
    draw_lock = gt_viewer.GetDrawLock();
    // The draw handle is created under the draw lock so a concurrent paint or async draw cannot
    // install a second handle.
    draw_lock.Lock();
    if (draw_handle == null)
    {
      draw_handle = new gtDrawHandle(draw_lock, false);
      gt_viewer.SetDrawHandle(draw_handle);
    }
    draw_lock.Unlock();
    // This releases only the reference obtained here; the viewer keeps its own reference to the
    // handle.
    if (draw_handle != null && !System.Environment.HasShutdownStarted &&  draw_handle.ReleaseObject()==0) draw_handle.DestroyObject();

    // The size is pushed on every update so a resized control redraws at its new dimensions.
    gt_viewer.SetSize(Width, Height);
    gt_viewer.Update();
  }
  /// <summary> Updates the map asynchronously. This will not block the calling thread.
  /// </summary>
  public void UpdateAsync()
  {
    m_check_disposed();
    pending_update = true;
    gtDrawHandle draw_handle;
    gtCriticalSection draw_lock;
    draw_handle = gt_viewer.GetDrawHandle();
    draw_lock = gt_viewer.GetDrawLock();
    draw_lock.Lock();
    if (draw_handle == null)
    {
      draw_handle = new gtDrawHandle(draw_lock, false);
      gt_viewer.SetDrawHandle(draw_handle);
    }
    draw_lock.Unlock();
    if (draw_handle != null && !System.Environment.HasShutdownStarted &&  draw_handle.ReleaseObject()==0) draw_handle.DestroyObject();

    gt_viewer.SetSize(Width, Height);
    gt_viewer.UpdateAsync();
  }
  /// <summary>
  /// Removes an object from this viewer or from a maplib.
  /// </summary>
  /// <param name="objDrawObject"> The object to remove</param>
  public void Delete(IDrawObject objDrawObject)
  {
    m_check_disposed();
    gtDrawObject draw_object = convIDrawObject.ExtractGtDrawObject(objDrawObject);
    gt_viewer.Delete(draw_object);
  }

  /// <summary>
  /// Converts a Position on the map to a screen Point on the viewer.
  /// </summary>
  /// <param name="objPosition">The object containing the position</param>
  /// <returns></returns>
  public Point Position2Point(GpsToolsNET.Position objPosition)
  {
    m_check_disposed();
    gtPoint r;
    gtPosition p = new gtPosition(objPosition);
    r = gt_viewer.Position2Point(p);
    m_check_error();
    Point s;
    if (r != null) s = new Point(r);else s = null;
    if (p != null && !System.Environment.HasShutdownStarted &&  p.ReleaseObject()==0) p.DestroyObject();
    if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
    return s;
  }

  /// <summary>
  /// Converts a Point on the map to a position on the viewer.
  /// </summary>
  /// <param name="objPoint"> The object containing the screen coordinates</param>
  /// <returns></returns>
  public GpsToolsNET.Position Point2Position(Point objPoint)
  {
    m_check_disposed();
    gtPosition r;
    // The point is converted to its native form, and that native object is released after use.
    gtPoint p = objPoint.GetGtPoint();
    r = gt_viewer.Point2Position(p);
    m_check_error();
    GpsToolsNET.Position s;
    if (r != null) s = r.GetNetPosition();else s = null;
    if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
    if (p != null && !System.Environment.HasShutdownStarted &&  p.ReleaseObject()==0) p.DestroyObject();
    return s;
  }
  /// <summary>
  /// Sets the map zoom based on the latitude/longitude bounding box. Zooms to the viewing area. Useful for setting bounding areas.
  /// </summary>
  /// <param name="minX"></param>
  /// <param name="maxX"></param>
  /// <param name="minY"></param>
  /// <param name="maxY"></param>
  /// <param name="DatumGridTemplate"></param>
  public void ZoomByBoundingBox(double minX, double maxX, double minY, double maxY, GpsToolsNET.Position DatumGridTemplate)
  {
    m_check_disposed();
    gtPosition Grid;
    // A null template is passed through as a null native position.
    if (DatumGridTemplate != null) Grid = new gtPosition(DatumGridTemplate);else Grid = null;
    gt_viewer.SetZoomByBoundingBox(minX, maxX, minY, maxY, Grid);
    m_check_error();
  }
  /// <summary>
  /// Sets the map zoom based on the latitude/longitude bounding box. Zooms to the viewing area. Useful for setting bounding areas.
  /// </summary>
  /// <param name="upperLeft"></param>
  /// <param name="lowerRight"></param>
  public void ZoomByBoundingBox(GpsToolsNET.Position upperLeft, GpsToolsNET.Position lowerRight)
  {
    m_check_disposed();
    gtPosition lower;
    gtPosition upper;
    if (upperLeft != null) upper = new gtPosition(upperLeft);else upper = null;
    if (lowerRight != null) lower = new gtPosition(lowerRight);else lower = null;
    gt_viewer.SetZoomByBoundingBox(upper, lower);
    m_check_error();
  }

  /// <summary>
  /// Sets the map zoom based on the screen bounding box. Zooms to the viewing area. Useful for setting bounding areas.
  /// </summary>
  /// <param name="upperLeft"></param>
  /// <param name="lowerRight"></param>
  public void ZoomByBoundingBox(Point upperLeft, Point lowerRight)
  {
    m_check_disposed();
    gtPoint lower;
    gtPoint upper;
    if (upperLeft != null) upper = upperLeft.GetGtPoint();else upper = null;
    if (lowerRight != null) lower = lowerRight.GetGtPoint();else lower = null;
    gt_viewer.SetZoomByBoundingBox(upper, lower);
    m_check_error();
  }
  /// <summary>
  /// Cancels a Draw pass. Used to cancel draws that take a long time. The Draw will stop as soon as possible after the call.
  /// </summary>
  public void CancelUpdate()
  {
    m_check_disposed();
    gt_viewer.CancelUpdate();
    m_check_error();
  }
  /// <summary>
  /// Makes a layer the active one. 
  /// In an active layer, icons can be dragged by the user with the mouse pointer.
  /// </summary>
  /// <param name="Name">The Name given to a layer when it is created.</param>
  /// <returns></returns>
  public Layer ActiveLayer(String Name)
  {
    gtLayer layer;
    gtString name = new gtString(Name);
    layer = gt_viewer.ActiveLayer(name);
    m_check_error();
    Layer result;
    if (layer != null) result = new Layer(layer);else result = null;
    // The name is released after the layer is wrapped, so the layer reference is not dropped
    // early.
    if (name != null && !System.Environment.HasShutdownStarted &&  name.ReleaseObject()==0) name.DestroyObject();
    if (layer != null && !System.Environment.HasShutdownStarted &&  layer.ReleaseObject()==0) layer.DestroyObject();
    return result;
  }
  /// <summary>
  /// Gets an iterator object for layers.
  /// </summary>
  public Layers Layers
  {
    get
    {
      gtLayers r = gt_viewer.GetLayers();
      m_check_error();
      Layers s;
      if (r != null) s = new Layers(r);else s = null;
      if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
      return s;
    }
  }
  /// <summary>
  /// Sets or retrieves the map zoom factor.
  /// </summary>
  public double Zoom
  {
    get
    {
      m_check_disposed();
      double r;
      r = gt_viewer.GetZoom();
      m_check_error();
      return r;
    }
    set
    {
      m_check_disposed();
      gt_viewer.SetZoom(value);
      m_check_error();
    }
  }
  /// <summary>
  /// Sets or retrieves the map rotation, in degrees.
  /// </summary>
  public double Rotation
  {
    get
    {
      m_check_disposed();
      double r;
      r = gt_viewer.GetRotationDeg();
      m_check_error();
      return r;
    }
    set
    {
      m_check_disposed();
      gt_viewer.SetRotationDeg(value);
      m_check_error();
    }
  }

  /// <summary>
  /// Makes a mapdata object the active one. 
  /// </summary>
  /// <param name="Name">The Name to use.</param>
  /// <returns></returns>
  public MapData ActiveMapData(String Name)
  {
    gtMap map;
    gtString name = new gtString(Name);
    map = gt_viewer.ActiveMapData(name);
    m_check_error();
    MapData result;
    if (map != null) result = new MapData(map);else result = null;
    if (map != null && !System.Environment.HasShutdownStarted &&  map.ReleaseObject()==0) map.DestroyObject();
    if (name != null && !System.Environment.HasShutdownStarted &&  name.ReleaseObject()==0) name.DestroyObject();
    return result;
  }
  /// <summary> Retrieves the MapLib object for this viewer. This is the object containing all the draw objects on this map.
  /// See MapLib for more information.
  /// </summary>
  public MapLib MapLib
  {
    get
    {
      gtMapLib r = gt_viewer.GetMapLib();
      m_check_error();
      MapLib s;
      if (r != null) s = new MapLib(r);else s = null;
      if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
      return s;
    }
  }
  /// <summary>
  /// Sets/gets the default brush used to paint the background of the map. Can be null to force a transparent background
  /// </summary>
  public Brush Background
  {
    set
    {
      gtBrush _background;
      if (value != null) _background = value.GetGtBrush();else _background = null;
      gt_viewer.SetBackground(_background);
      m_check_error();
    }
    get
    {
      gtBrush r = gt_viewer.GetBackground();
      m_check_error();
      Brush s;
      if (r != null) s = new Brush(r);else s = null;
      if (r != null && !System.Environment.HasShutdownStarted &&  r.ReleaseObject()==0) r.DestroyObject();
      return s;
    }
  }
  public int UpdateInterval
  {
    set
    {
      gt_viewer.SetUpdateInterval(value);
      m_check_error();
    }
    get
    {
      int r;
      r = gt_viewer.GetUpdateInterval();
      m_check_error();
      return r;
    }
  }

  /// <summary>
  /// An object hit takes priority: OnObjectDown fires and the generic OnMouseDown is skipped.
  /// </summary>
  protected void Map_MouseDown(Object sender, MouseEventArgs e)
  {
    GpsToolsNET.Position p = null;
    Point point = m_make_point(e);
    if (m_onObjectDown != null)
    {
      IDrawObject s = m_check_click(point);
      if (s != null)
      {
        try
        {
          // A failed conversion still raises the event, with a null position.
          p = Point2Position(point);
        }
        catch (Exception)
        {
          p = null;
        }
        raise_OnObjectDown(e.Button, m_getKeyValues(), p, point, s);
        return;
      }
    }
    if (m_onMouseDown != null)
    {
      try
      {
        p = Point2Position(point);
      }
      catch (Exception) {p = null;}
      raise_OnMouseDown(e.Button, m_getKeyValues(), p, point);
    }
  }
  protected void Map_MouseMove(Object sender, MouseEventArgs e)
  {
    if (m_onMouseMove != null)
    {
      GpsToolsNET.Position position;
      Point point = m_make_point(e);
      position = null;
      try
      {
        position = Point2Position(point);
      }
      catch (Exception) {position = null;}
      raise_OnMouseMove(e.Button, m_getKeyValues(), position, point);
    }
  }
  /// <summary>
  /// This mirrors Map_MouseDown: an object hit raises OnObjectUp and suppresses the generic
  /// OnMouseUp.
  /// </summary>
  protected void Map_MouseUp(Object sender, MouseEventArgs e)
  {
    GpsToolsNET.Position p;
    Point point = m_make_point(e);
    p = null;

    if (m_onObjectUp != null)
    {
      IDrawObject s = m_check_click(point);
      if (s != null)
      {
        try
        {
          p = Point2Position(point);
        }
        catch (Exception)
        {
          p = null;
        }
        raise_OnObjectUp(e.Button, m_getKeyValues(), p, point, s);
        return;
      }
    }
    if (m_onMouseUp != null)
    {
      try
      {
        p = Point2Position(point);
      }
      catch (Exception) {p = null;}
      raise_OnMouseUp(e.Button, m_getKeyValues(), p, point);
    }
  }
  protected void Map_OnDrawComplete()
  {
    if (m_onDrawComplete != null) raise_OnDrawComplete(this, new System.EventArgs());
  }
  /// <summary>
  /// Runs on its own thread from Dispose once no Map instances remain.
  /// </summary>
  protected void Map_Shutdown()
  {
    gtThreadPool pool = gtThreadPool.GetSingleton();
    pool.Close();
    if (pool != null && !System.Environment.HasShutdownStarted &&  pool.ReleaseObject()==0) pool.DestroyObject();
  }
  private IDrawObject m_check_click(Point objPoint)
  {
    return convIDrawObject.MakeIDrawObject(gt_viewer.GetByPoint(objPoint.GetGtPoint(), null));
  }
  private Point m_make_point(MouseEventArgs e)
  {
    // The viewer's left and top offset is added so the point is in map coordinates, not control
    // client coordinates. For example, left 100 plus e.X 5 gives 105.
    int xt = gt_viewer.GetLeft() + e.X;
    int yt = gt_viewer.GetTop() + e.Y;
    return new Point(xt, yt);
  }

  /// \brief For native apps, this is the OnPaint event.
  /// \relates System.Windows.Forms.Control
    protected override void OnPaint(PaintEventArgs e)
    {
        gtDrawHandle draw_handle;
        Graphics g;
        gtCriticalSection draw_lock;
        int w, h;

        // A disposed control paints plain white without touching the released viewer.
        if (m_disposed)
        {
            System.Drawing.Color color = System.Drawing.Color.White;
            e.Graphics.Clear(color);
            return;
        }

        h = Height;
        w = Width;
        gtWindow window = new gtWindow(0, 0, w, h);

        draw_handle = gt_viewer.GetDrawHandle();
        gtViewer viewer = gt_viewer;
        draw_lock = viewer.GetDrawLock();
        viewer.SetSize(w, h);
        if (draw_handle == null)
        {
            draw_handle = new gtDrawHandle(draw_lock, false);
            gt_viewer.SetDrawHandle(draw_handle);
            // Never true after a constructor call; this is kept only as a guard.
            if (draw_handle == null) return;
        }

        // The lock is held for the whole native draw so an update cannot swap the handle while
        // drawing.
        draw_lock.Lock();
        try
        {

        // With an OnDraw subscriber, the map is drawn into a bitmap first so the handler can draw
        // over it before it reaches the screen.
        if (m_onDraw != null)
        {
            //offscreen draw
            Bitmap b = new Bitmap(w, h);
            g = Graphics.FromImage(b);
            IntPtr hdc = g.GetHdc();
            draw_handle.SetHDC(hdc);
            draw_handle.SetDrawArea(window);
            gt_viewer.DrawToScreen();
            g.ReleaseHdc(hdc);
            draw_handle.ReleaseHDC();

            // The handler receives the bitmap's Graphics only after its HDC is released, so GDI+
            // calls in the handler work.
            raise_OnDraw(this, g);

            g.Dispose();
            e.Graphics.DrawImage(b, 0, 0);
            b.Dispose();
        }
        else
        {
            IntPtr hdc = e.Graphics.GetHdc();
            draw_handle.SetHDC(hdc);
            draw_handle.SetDrawArea(window);
            gt_viewer.DrawToScreen();
            draw_handle.ReleaseHDC();

            e.Graphics.ReleaseHdc(hdc);

        }
        }
        finally
        {
            draw_lock.Unlock();
        }
        // Clears the flag that Update and UpdateAsync set.
        pending_update = false;
    }

  /// \brief For native apps, this is the OnPaint event (for disabling the double-buffer)
  /// \relates System.Windows.Forms.Control
  protected override void OnPaintBackground(PaintEventArgs e)
  {
  }
  protected override void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
  {
  // This block runs once, and only for explicit disposal; the finalizer path skips native cleanup.
  if (!m_disposed && disposing) {
  iMapCount--;
  gtViewer released;
  gtViewer closing = gt_viewer;
  // The map is closed before m_disposed is set and before the base dispose, while the viewer is
  // still valid.
  if (closing != null) closing.Close();

    m_disposed = true;

    base.Dispose(disposing);

    if (gt_viewer != null && !System.Environment.HasShutdownStarted)
    {
      if (gt_viewer.ReleaseObject() == 0)
      {
        released = gt_viewer;
        if (released != null) released.DestroyObject();
      }
      // The field is cleared so later paints or calls cannot reach the deleted viewer.
      gt_viewer = null;
    }

    // The pool is closed on a separate thread, likely to avoid blocking the UI thread that is
    // disposing the control.
    if ( Map.iMapCount <= 0 ) new Thread(new ThreadStart(Map_Shutdown)).Start();

  }
  GC.SuppressFinalize(this);

   m_disposed = true;
  }
  private short m_getKeyValues()
  { //0 = none, 1 = Shift, 2=Control, 4 = Alt
    // Keys.Shift, Keys.Control and Keys.Alt sit at bits 16, 17 and 18, so shifting right by 16
    // gives 1, 2 and 4. For example, Shift plus Alt gives 5.
    short result = (short)(((int)Control.ModifierKeys >> 16) & 1);
    int control = ((int)Control.ModifierKeys >> 16) & 2;
    result += (short)control;
    int alt = ((int)Control.ModifierKeys >> 16) & 4;
    return (short)(result + alt);
  }
  #region Event Definitions
  /// \brief A custom event fired when a mouse button is depressed over a draw object. Your GPS utility should catch
  /// this event to do any custom work. 
  public event OnObjectDown OnObjectDown
    {
        // Synchronized accessors make concurrent subscribe and unsubscribe calls atomic.
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onObjectDown = (OnObjectDown)System.Delegate.Combine(this.m_onObjectDown, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onObjectDown = (OnObjectDown)System.Delegate.Remove(this.m_onObjectDown, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnObjectDown(MouseButtons button, short key, GpsToolsNET.Position position, Point point, IDrawObject drawObject)
    {
        // The delegate is copied to a local first so an unsubscribe on another thread between the
        // check and the call cannot cause a null invocation.
        OnObjectDown handler = this.m_onObjectDown;
        if (handler != null) handler(button, key, position, point, drawObject);
    }
    /// \brief A custom event fired when a mouse button previously depressed is released over a draw object. Your GPS
    /// utility should catch this event to do any custom work. 
    public event OnObjectUp OnObjectUp
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onObjectUp = (OnObjectUp)System.Delegate.Combine(this.m_onObjectUp, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onObjectUp = (OnObjectUp)System.Delegate.Remove(this.m_onObjectUp, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnObjectUp(MouseButtons button, short key, GpsToolsNET.Position position, Point point, IDrawObject drawObject)
    {
        OnObjectUp handler = this.m_onObjectUp;
        if (handler != null) handler(button, key, position, point, drawObject);
    }
    /// \brief A custom event fired when the mouse is depressed. Your GPS utility should catch
    /// this event to do any custom work. 
    public event OnMouseDown OnMouseDown
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onMouseDown = (OnMouseDown)System.Delegate.Combine(this.m_onMouseDown, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onMouseDown = (OnMouseDown)System.Delegate.Remove(this.m_onMouseDown, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnMouseDown(MouseButtons button, short key, GpsToolsNET.Position position, Point point)
    {
        OnMouseDown handler = this.m_onMouseDown;
        if (handler != null) handler(button, key, position, point);
    }

    /// \brief A custom event fired when the a mouse button is released. Your GPS utility should catch
    /// this event to do any custom work. 
    public event OnMouseUp OnMouseUp
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onMouseUp = (OnMouseUp)System.Delegate.Combine(this.m_onMouseUp, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onMouseUp = (OnMouseUp)System.Delegate.Remove(this.m_onMouseUp, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnMouseUp(MouseButtons button, short key, GpsToolsNET.Position position, Point point)
    {
        OnMouseUp handler = this.m_onMouseUp;
        if (handler != null) handler(button, key, position, point);
    }
    /// \brief A custom event fired when the mouse is moved. Your GPS utility should catch
    /// this event to do any custom work. 
    public event OnMouseMove OnMouseMove
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onMouseMove = (OnMouseMove)System.Delegate.Combine(this.m_onMouseMove, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onMouseMove = (OnMouseMove)System.Delegate.Remove(this.m_onMouseMove, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnMouseMove(MouseButtons button, short key, GpsToolsNET.Position position, Point point)
    {
        OnMouseMove handler = this.m_onMouseMove;
        if (handler != null) handler(button, key, position, point);
    }

    /// \brief A custom event fired when the map has completed drawing. Your GPS utility should catch
    /// this event to do any custom work. 
    public event OnDrawComplete OnDrawComplete
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onDrawComplete = (OnDrawComplete)System.Delegate.Combine(this.m_onDrawComplete, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onDrawComplete = (OnDrawComplete)System.Delegate.Remove(this.m_onDrawComplete, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnDrawComplete(Map sender, System.EventArgs e)
    {
        OnDrawComplete handler = this.m_onDrawComplete;
        if (handler != null) handler(sender, e);
    }

    /// \brief A custom event fired when native map drawing takes place. Your GPS utility should catch
    /// this event to do any custom work. 
    public event OnDraw OnDraw
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        add
        {
            this.m_onDraw = (OnDraw)System.Delegate.Combine(this.m_onDraw, value);
        }
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
        remove
        {
            this.m_onDraw = (OnDraw)System.Delegate.Remove(this.m_onDraw, value);
        }
    }
    [System.Runtime.CompilerServices.SpecialName]
    protected void raise_OnDraw(Map sender, Graphics g)
    {
        OnDraw handler = this.m_onDraw;
        if (handler != null) handler(sender, g);
    }

    [NonSerialized]
    private OnObjectDown m_onObjectDown;
    [NonSerialized]
    private OnObjectUp m_onObjectUp;
    [NonSerialized]
    private OnMouseDown m_onMouseDown;
    [NonSerialized]
    private OnMouseUp m_onMouseUp;
    [NonSerialized]
    private OnMouseMove m_onMouseMove;
    [NonSerialized]
    private OnDrawComplete m_onDrawComplete;
    [NonSerialized]
    private OnDraw m_onDraw;
#endregion
    

    /// <summary>
    /// This count is shared by every Map and changed only in the constructor and Dispose, without
    /// locking.
    /// </summary>
    protected static int iMapCount = 0;

    private gtViewer gt_viewer;
    private bool pending_update;
    private gtCriticalSection m_refreshLock;
    private bool m_disposed;
    private ImageFormat image_format;
}
/// <summary> Delegates for custom event - user screen drawing is complete.
/// </summary>
public delegate void OnDrawComplete(Map sender, System.EventArgs e);
/// <summary>
/// Internal callback from the native refresh object; it is forwarded to the public OnDrawComplete
/// event.
/// </summary>
internal delegate void OnDrawCompleted();
/// <summary>
/// OnDraw event is fired when native (CE or .NET) drawing is active. Draw your custom objects in this event.
/// </summary>
public delegate void OnDraw(Map sender, System.Drawing.Graphics e);
}
