using System;
using GpsToolsNET;
using GpsShapeNET;
using GpsView;

namespace GpsViewNET
{
	/// <summary>
	/// Die Klasse MapData repräsentiert die Karteninhalte, wie Routen und Geoobjekte.
	/// </summary>
	public partial class MapData
	{
    #region private
  	/// <summary>
  	/// Referenz auf die eigentliche Datenstruktur.
  	/// </summary>
    private         gtMap     m_gtMap;
    #endregion private
  	/// <summary>
  	/// Liefert den Namen der Datenstruktur.
  	/// </summary>
  	public string  Name
    {
      get
      { gtString help;
        string sRes;

        help = m_gtMap.GetName();
        m_check_error();
        sRes = help.NETGetString();
        return sRes;
      }
    }
  	/// <summary>
  	/// Diese Methode setzt den Zielmaßstab der Karte aus 3 Bezugspunkten, die sowohl in Karten- als auch in
  	/// Bildschirmkoordinaten gegeben sein müssen.
  	/// </summary>
    public           void SetScale(
                                   GpsToolsNET.Position   objPosition1,
                                                     Point  objPoint1,
                                   GpsToolsNET.Position   objPosition2,
                                                     Point  objPoint2,
                                   GpsToolsNET.Position   objPosition3,
                                                     Point  objPoint3)
    { gtPosition help1;
      gtPoint    help2;
      gtPosition help3;
      gtPoint    help4;
      gtPosition help5;
      gtPoint    help6;

      // The arguments are converted in reverse order, but all conversions finish before the native
      // call, so the order has no effect on the result. Null points or positions are passed
      // through as null to the kernel.
      help6 = objPoint3 != null       ? objPoint3.GetGtPoint()      : null;
      help5 = (objPosition3 != null)  ? new gtPosition(objPosition3) : null;
      help4 = objPoint2 != null       ? objPoint2.GetGtPoint()      : null;
      help3 = (objPosition2 != null)  ? new gtPosition(objPosition2) : null;
      help2 = objPoint1 != null       ? objPoint1.GetGtPoint()      : null;
      help1 = (objPosition1 != null)  ? new gtPosition(objPosition1) : null;
      // Each position is paired with the screen point that follows it; three such pairs define the
      // scale.
      m_gtMap.SetScale(  help1,
                         help2,
                         help3,
                         help4,
                         help5,
                         help6);
      m_check_error();
    }
		/// <summary>
		/// Diese Methode setzt den Zielmaßstab einer polaren Karte aus 4 Bezugspunkte, die
		/// sowohl in Karten- als auch in Bildschirmkoordinaten gegeben sein müssen.
		/// </summary>
    public           void SetScalePolar(
                                          GpsToolsNET.Position   objPosition1,
                                                            Point  objPoint1,
                                          GpsToolsNET.Position   objPosition2,
                                                            Point  objPoint2,
                                          GpsToolsNET.Position   objPosition3,
                                                            Point  objPoint3,
                                          GpsToolsNET.Position   objPosition4,
                                                            Point  objPoint4
                                       )
    { gtPosition help1;
      gtPoint    help2;
      gtPosition help3;
      gtPoint    help4;
      gtPosition help5;
      gtPoint    help6;
      gtPosition help7;
      gtPoint    help8;

      // Same scheme as SetScale with a fourth reference pair, as the polar setup needs it.
      help8 = objPoint4 != null       ? objPoint4.GetGtPoint()      : null;
      help7 = (objPosition4 != null)  ? new gtPosition(objPosition4) : null;
      help6 = objPoint3 != null       ? objPoint3.GetGtPoint()      : null;
      help5 = (objPosition3 != null)  ? new gtPosition(objPosition3) : null;
      help4 = objPoint2 != null       ? objPoint2.GetGtPoint()      : null;
      help3 = (objPosition2 != null)  ? new gtPosition(objPosition2) : null;
      help2 = objPoint1 != null       ? objPoint1.GetGtPoint()      : null;
      help1 = (objPosition1 != null)  ? new gtPosition(objPosition1) : null;
      m_gtMap.SetScalePolar( help1,
                       help2,
                       help3,
                       help4,
                       help5,
                       help6,
                       help7,
                       help8);
      m_check_error();
    }
  	/// <summary>
  	/// Diese Methode liefert die Ausdehnung der Karte auf dem Bildschirm.
  	/// </summary>
  	public Point  Size
    {
      get
      { gtPoint help = m_gtMap.GetSize();

        m_check_error();
        return new Point(help);
      }
    }
  	/// <summary>
  	/// Diese Methode liefert die aktuelle Vorlage für das Positionengitter.
  	/// </summary>
    public GpsToolsNET.Position  DatumGridTemplate
    {
      get
      { gtPosition  help = m_gtMap.GetDatumGridTemplate();
      	GpsToolsNET.Position Result;

        Result = help != null ? new GpsToolsNET.Position(help.GetNetPosition()) : null;
        // The kernel hands back a counted reference; the managed Position is built first, then the
        // temporary native position is released. Once the process shutdown has started, no release
        // is attempted, because native objects may already be gone.
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyObject(); }
        }
        return  Result;
      }
    }
  	#region constructor / destructor
    /// <summary>
    /// Konstruktor mit Referenz auf die Datenstruktur.
    /// </summary>
  	internal MapData(gtMap  a)
    { m_gtMap = a; }
  	/// <summary>
  	/// Diese Methode setzt eine mit mm_type erzeugte Referenz auf die Datenstruktur.
  	/// </summary>
  	internal void  SetGtMap(gtMap  a)
    { m_gtMap = a;}
    /// <summary>
    /// Get routine for private member gtMap ohne Referenzzähler.
    /// </summary>
    internal gtMap GetGtMap()
    { return m_gtMap; }
  	#endregion constructor / destructor
  }
	/// <summary>
  	/// Zusammenfassung für IconData.
  	/// </summary>
  public partial class IconData:IDisposable
  { 
    #region private
    /// <summary>
    /// Referenz auf die Datenstruktur.
    /// </summary>
    private         gtIcon    m_gtIcon;
    private         bool        m_disposed = false;
    #endregion private
    /// <summary>
    /// Konstruktor mit Kopie der Referenz.
    /// </summary>
  	internal        IconData(gtIcon a)
    { m_gtIcon = a; }
    /// <summary>
    /// Diese Methode liefert die Ausdehnung eines Symbols.
    /// </summary>
  	public Point  Size
    { get
      { gtPoint help = new gtPoint(m_gtIcon.GetWidth(), m_gtIcon.GetHeight());
        Point Result;
        
        m_check_error();
        // The help value is never null here, since it was just constructed; the check only keeps
        // the usual pattern.
        Result = help != null ? new Point(help) : null;
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyPoint(); }
        }
        return Result;
      }
    }
    /// <summary>
    /// Diese Methode liefert den Namen eines Symbols.
    /// </summary>
  	public string  Name
    {
      get
      { gtString help;
        string sRes;

        help = m_gtIcon.GetName();
        m_check_error();
        sRes = help.TString();
        return sRes;
      }
    }
    /// <summary>
    /// Diese Methode liefert die Beschreibung eines Symbols.
    /// </summary>
  	public string  Description
    {
      get
      { gtString help;
        string sRes;

        help = m_gtIcon.GetDescription();
        m_check_error();
        sRes = help.TString();
        // Unlike Name, the description string is released after conversion; the converted managed
        // string does not depend on the native one.
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyObject(); }
        }
        return sRes;
      }
    }
    /// <summary>
    /// Diese Methode setzt die Hintergrundfarbe eines Symbols.
    /// </summary>
    public Brush   Background
    { set
      { gtBrush h;

        // A null brush is passed on as null; the kernel decides what an empty background means.
        h = value != null ? value.GetGtBrush() : null;
        m_gtIcon.SetBackground(h);
        m_check_error();
      }
      get
      { gtBrush help;
        Brush Result;

        help = m_gtIcon.GetBackground();
        m_check_error();
        Result = help != null ? new Brush(help) : null;
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyBrush(); }
        }
        return Result;
      }
    }
    /// <summary>
    /// Diese Methode liefert die im Symbol gespeicherte Referenz auf den Gis-Kernel.
    /// </summary>
    internal gtIcon GetGtIcon()
    { return m_gtIcon; }
    #region constructor / destructor
    /// <summary>
    /// Set routine for private member gtIcon ohne Referenzzähler.
    /// </summary>
    internal void SetGtIcon(gtIcon handle)
    { m_gtIcon = handle; }
    /// <summary>
    /// Diese Methode zerstört die Objektreferenz.
    /// </summary>
    protected void Dispose(bool disposing)
    {
        // The guard makes repeated Dispose calls harmless: the native count is decremented at most
        // once per wrapper.
        if (!m_disposed)
        {
            // The field is cleared only when a release was attempted; during shutdown the handle
            // is left as it is and no native call is made.
            if (m_gtIcon != null && !Environment.HasShutdownStarted)
            {
                if (m_gtIcon.ReleaseObject() == 0)
                {gtIcon help = m_gtIcon;
                    if (help != null)
                    help.DestroyObject();
                }
                m_gtIcon = null;
            }
        }
        // Marked as disposed even when the release was skipped because of shutdown, so a later
        // call does not try again.
        m_disposed = true;
    }
    /// <summary>
    /// Diese Methode zerstört die Objektreferenz.
    /// </summary>
    public virtual void Dispose() 
    {  
        Dispose(true);
        // There is no finalizer shown; the call only stops a finalizer in a derived class from
        // running a second release.
        GC.SuppressFinalize(this);
    }
    #endregion constructor / destructor
  }
	/// <summary>
	/// Zusammenfassung für MapLib.
	/// </summary>
	public partial class MapLib
	{
    #region private
  	/// <summary>
  	/// Referenz auf die Datenstruktur.
  	/// </summary>
    private         gtMapLib      m_gtMapLib;
    #endregion private
  	/// <summary>
  	/// Diese Methode legt eine neue Datenstruktur MapData an und liefert eine Referenz
    /// auf die neue Datenstruktur.
  	/// </summary>
  	public MapData  NewMapData(string Name)
    { gtMap    help;
      gtString help1 = new gtString(Name);
      MapData  Result;
                  
      help = m_gtMapLib.NewMap(help1);
      m_check_error();
      // The wrapper is created before the native reference is released; MapData keeps the raw
      // handle without its own count, so it relies on the map library still holding the new map.
      Result = help != null ? new MapData(help) : null;
      // The temporary name string is released after the call, whether or not the map was created,
      // so a null result does not leak it.
      if(help1 != null && !Environment.HasShutdownStarted)
      { if(help1.ReleaseObject() == 0)
        {help1.DestroyObject(); }
      }
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      return Result;
    }
    /// <summary>
    /// Diese Methode löscht eine Datenstruktur der Klasse IconData. 
    /// </summary>
    public void Delete(IconData objIconData)
    { gtIcon             help = objIconData.GetGtIcon();
                  
      m_gtMapLib.RemoveIcon(help);
      // The icon is released after it is removed from the library, dropping the count held by the
      // IconData wrapper. The caller's IconData still holds the handle and must not be used
      // afterwards, since the count may have reached zero.
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      m_check_error();
    }
    /// <summary>
    /// Diese Methode löscht eine Datenstruktur der Klasse MapData. 
    /// </summary>
    public  void Delete(MapData objMapData)
    { gtMap             help = objMapData.GetGtMap();
                  
      m_gtMapLib.RemoveMap(help);
      // The map is removed first, then the wrapper's reference is released. Any MapData that still
      // shares this handle is left dangling if the count reaches zero.
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      m_check_error();
    }
    /// <summary>
    /// Diese Methode liefert eine Referenz auf die angesprochene Datenstruktur der Klasse MapData.
    /// </summary>
    public MapData  GetMapDataByIndex(int Index)
    { gtMap   help = m_gtMapLib.GetMapByIndex(Index);
      MapData Result;
                  
      m_check_error();
      // Wrap first, release second: if the order is swapped and the count reaches zero, the
      // wrapper would point at a destroyed map.
      Result = help != null ? new MapData(help) : null;
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      return Result;
    }
    /// <summary>
    /// Diese Methode liefert eine Referenz auf die angesprochene Datenstruktur der Klasse MapData.
    /// </summary>
    public MapData  GetMapDataByName(string Name)
    { gtString help1 = new gtString(Name);
      gtMap    help;
      MapData  Result;
                  
      help = m_gtMapLib.GetMapByName(help1);
      m_check_error();
      Result = help != null ? new MapData(help) : null;
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      return Result;
    }
    /// <summary>
    /// Diese Methode liefert eine Referenz auf die angesprochene Datenstruktur der Klasse IconData.
    /// </summary>
  	public IconData   GetIconDataByIndex(int Index)
    { gtIcon     help = m_gtMapLib.GetIconByIndex(Index);
      IconData   Result;
                  
      m_check_error();
      // IconData keeps the handle but this method releases the lookup reference, so the wrapper's
      // lifetime depends on the library's own reference until it is disposed.
      Result = help != null ? new IconData(help) : null;
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      return Result;
    }
    /// <summary>
    /// Diese Methode liefert eine Referenz auf die angesprochene Datenstruktur der Klasse IconData.
    /// </summary>
  	public IconData   GetIconDataByName(string Name)
    { gtString   help1 = new gtString(Name);
      gtIcon     help = m_gtMapLib.GetIconByName(help1);
      IconData   Result;
                  
      m_check_error();
      Result = help != null ? new IconData(help) : null;
      if(help != null && !Environment.HasShutdownStarted)
      { if(help.ReleaseObject() == 0)
        {help.DestroyObject(); }
      }
      // The name string is released last and is freed even when no icon is found.
      if(help1 != null && !Environment.HasShutdownStarted)
      { if(help1.ReleaseObject() == 0)
        {help1.DestroyObject(); }
      }
      return Result;
    }
    /// <summary>
    /// Diese Methode liefert die Anzahl der Datenstrukturen der Klasse MapData.
    /// </summary>
  	public int  MapDataCount
    { get
      { int help;
        
        help = m_gtMapLib.GetMapCount();
        m_check_error();
        return help;
      }
    }
    /// <summary>
    /// Diese Methode liefert die Anzahl der Datenstrukturen der Klasse IconData.
    /// </summary>
    public int  IconDataCount
    { get
      { int help;
        
        help = m_gtMapLib.GetIconCount();
        m_check_error();
        return help;
      }
    }
  	#region constructor / destructor
    /// <summary>
    /// Konstruktor mit Referenz auf die Datenstruktur.
    /// </summary>
    internal MapLib(gtMapLib  a)
    { m_gtMapLib = a; }
    /// <summary>
    /// Set routine for private member gtMapLib.
    /// </summary>
    internal void SetGtMapLib(gtMapLib a)
    { m_gtMapLib = a; }
    /// <summary>
    /// Get routine for private member gtMapLib ohne Referenzzähler.
    /// </summary>
    internal gtMapLib GetGtMapLib()
    { return m_gtMapLib; }
  	#endregion constructor / destructor
  }
	/// <summary>
	/// Zusammenfassung für Label.
	/// </summary>
	public partial class Label: IDrawObject
	{
    #region private
  	/// <summary>
  	/// Referenz auf die eigentliche Datenstruktur.
  	/// </summary>
    private         gtLabel m_gtLabel;
    #endregion private
  	/// <summary>
  	/// Liefert oder setzt die Kennung des Labels.
  	/// </summary>
  	public int             ID
    { get
      { return m_gtLabel.GetHandle();  } 
      set
      { m_gtLabel.SetHandle(value); }
    }
  	/// <summary>
  	/// Diese Routine setzt die horizontale Ausrichtung der Textbox in Bezug auf den "Bildkoordinaten P_Im(XS,YS).
  	/// </summary>
    public AlignType  AlignX
    { get
      { return (AlignType)m_gtLabel.GetAlignX();  } 
      set
      {
        // The alignment is passed to the kernel as its integer value, so the AlignType values must
        // match the kernel's numbering.
        m_gtLabel.SetAlignX((int)value);
        m_check_error();
      }
    }
    /// <summary>
  	/// Diese Routine setzt die vertikale Ausrichtung der Textbox in Bezug auf den "Bildkoordinaten P_Im(XS,YS).
  	/// </summary>
    public AlignType  AlignY
    { get
      { return (AlignType)m_gtLabel.GetAlignY();  } 
      set
      {
        m_gtLabel.SetAlignY((int)value);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Routine setzt die Hintergrundfarbe der Labelbox.
    /// </summary>
    public Brush   Brush
    { get
      { gtBrush   help = m_gtLabel.GetBrush();
        Brush     Result;
        
        m_check_error();
        Result = help != null ? new Brush(help) : null;
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyBrush(); }
        }
        return Result;
      } 
      set
      {
        // Unlike the icon's background setter, a null value throws here before the kernel is
        // called.
        m_gtLabel.SetBrush(value.GetGtBrush());
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Methode setzt das Randzeichen einer Textbox.
    /// </summary>
  	public Pen    Pen
    { get
      { gtPen         help = m_gtLabel.GetPen();
        Pen     Result;

        m_check_error();
        Result = (help != null)? new Pen(help): null;
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyPen(); }
        }
        return Result;
      }
      set
      {
        m_gtLabel.SetPen(value.GetGtPen());
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Methode setzt die Höhe der Ausdehnung der Region "Labelarea" in der Vertikalen
    /// in Bildschirmkoordinaten.
    /// </summary>
  	public int  Height
    {
      get
      {return  m_gtLabel.GetHeight();  }
      set
      {
        m_gtLabel.SetHeight(value);
        m_check_error();
      }
    }
    
    /// <summary>
    /// Diese Methode setzt die Breite der Ausdehnung der Region "Labelarea" in der Horizontalen
    /// in Bildschirmkoordinaten.
    /// </summary>
    public int  Width
    {
      get
      {return m_gtLabel.GetWidth();  }
      set
      {
        m_gtLabel.SetWidth(value);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Routine setzt den Offset der horizontale Ausrichtung in (Pixel) der Textbox.
    /// </summary>
  	public int  OffsetX
    { get
      { return m_gtLabel.GetOffsetX();  } 
      set
      {
        m_gtLabel.SetOffsetX(value);
        m_check_error();
      }
    }
    /// <summary>
  	/// Diese Routine setzt den Offset der vertikale Ausrichtung in (Pixel) der Textbox.
  	/// </summary>
    public int  OffsetY
    { get
      { return m_gtLabel.GetOffsetY();  } 
      set
      {
        m_gtLabel.SetOffsetY(value);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Methode setzt die Positionsangaben des Labels (Breiten-,- Längengrad und die Höhenlinie(optional, falls vorhanden).
    /// </summary>
    public GpsToolsNET.Position  Position
    {
      get
      { gtPosition help = m_gtLabel.GetPosition();
        GpsToolsNET.Position   Result;
        
        // The returned position is not released here, in contrast to DatumGridTemplate.
        Result = help != null ? help.GetNetPosition() : null;
        return Result;
      }
      set
      { gtPosition help;

        help = (value != null) ? new gtPosition(value) : null;
        m_gtLabel.SetPosition(help);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Routine setzt die Zeichenkette in der Textbox.
    /// </summary>
    public string Text
    { get
      {gtString help = m_gtLabel.GetText();
        string sRes;

        // A null text from the kernel becomes a null string rather than an empty one.
        sRes = (help != null) ? help.NETGetString() : null;
        m_check_error();
        return  sRes;
      }
      set
      {gtString help = new gtString(value);

        m_gtLabel.SetText(help);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Methode setzt den Text Zeichensatz.
    /// </summary>
    public TextFont TextFont
    { get
      { gtTextFont help = m_gtLabel.GetTextFont();
        TextFont Result;

        // The font wrapper is built before the native reference is released, so the wrapper relies
        // on the label still holding the font.
        Result = (help != null) ? new TextFont(help) : null;
        m_check_error();
        if(help != null && !Environment.HasShutdownStarted)
        { if(help.ReleaseObject() == 0)
          {help.DestroyObject(); }
        }
        return Result;
      }
      set
      { m_gtLabel.SetTextFont(value.GetGtTextFont());
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Routine setzt die horizontale Ausrichtung des Textes in der Textbox.
    /// </summary>
    public AlignType   TextHAlign
    { get
      { return (AlignType)m_gtLabel.GetTextHAlign();  } 
      set
      {
        m_gtLabel.SetTextHAlign((int)value);
        m_check_error();
      }
    }
    /// <summary>
    /// Diese Routine setzt die vertikale Ausrichtung des Textes in der Textbox.
    /// </summary>
    public AlignType  TextVAlign
    { get
      {return (AlignType)m_gtLabel.GetTextVAlign();  } 
      set
      {
        m_gtLabel.SetTextVAlign((int)value);
        m_check_error();
      }
    }
	#region constructor / destructor
  	public virtual   ObjectType ObjectType
    {
      get
      { return  ObjectType.DOBJECT_LABEL;  }
    }
    /// <summary>
    /// Interne Klasse, erzeugt eine Referenz auf eine Datenstruktur.
    /// </summary>
    internal Label(gtLabel a)
    { m_gtLabel = a; }
    /// <summary>
    /// Get routine for private member gtLabel ohne Referenzzähler.
    /// </summary>
    internal gtLabel GetGtLabel()
    { return m_gtLabel; }
    /// <summary>
    /// Set routine for private member gtLabel ohne Referenzzähler.
    /// </summary>
    internal void SetGtLabel(gtLabel a)
    { m_gtLabel = a; }
  	#endregion constructor / destructor
  }

	/// <summary>
	/// Zusammenfassung für LabelTemplate.
	/// Diese Klasse beschreibt das Aussehen der Geoobjekte, die im Anzeigefenster in einem konkreten
	/// Zielmaßstab angezeigt werden sollen.
	/// </summary>
	public partial class LabelTemplate
	{
    #region private
  	/// <summary>
  	/// Referenz auf die eigentliche Datenstruktur.
  	/// </summary>
    private gtLabelTemplate m_gtLabelTemplate;
    #endregion private
    #region constructor / destructor
    /// <summary>
    /// Konstruktor mit Übergabe der Datenstruktur.
    /// </summary>
  	internal LabelTemplate(gtLabelTemplate a)
    { m_gtLabelTemplate = a; }
  	/// <summary>
  	/// Defaultkonstruktor
  	/// </summary>
  	public LabelTemplate()
    { m_gtLabelTemplate = new gtLabelTemplate(); }
    #endregion constructor / destructor
	/// <summary>
    /// Diese Routine liefert die Farbe des Hintergrundes eines Textobjektes, in dem der Text im
    /// Anzeigetext gezeichnet wird.
    /// </summary>
  	public Brush   Background
    {
      get
      { gtBrush help = m_gtLabelTemplate.GetBackground();
        Brush Result;

      	m_check_error();
        // The template getters wrap the native object without releasing any reference, unlike the
        // label getters.
        Result = (help != null)? new Brush(help): null;
      	return Result;
      }
      set
      {
        m_gtLabelTemplate.SetBackground(value.GetGtBrush());
      	m_check_error();
      }
    }
	/// <summary>
    /// Diese Routine liefert das Randzeichen für den Hintergrund in dem der Text im Anzeigetext
    /// gezeichnet wird.
    /// </summary>
    public Pen  Border
    {
      get
      { gtPen help = m_gtLabelTemplate.GetBorder();
        Pen Result;

      	m_check_error();
        Result= (help != null)? new Pen(help): null;
        return Result;
      }
      set
      {
        m_gtLabelTemplate.SetBorder(value.GetGtPen());
      	m_check_error();
      }
    }
	/// <summary>
    /// Diese Routine liefert die Eigenschaften des Zeichensatzes für den Text in der Textbox.
    /// </summary>
  	public TextFont   TextFont
    {
      get
      { gtTextFont help = m_gtLabelTemplate.GetTextFont();
        TextFont Result;

		    m_check_error();
        Result = (help != null)? new TextFont(help): null;
        return Result;
      }
      set
      { m_gtLabelTemplate.SetTextFont(value.GetGtTextFont());
		    m_check_error();
      }
    }
  
  	public int  ColumnIndex
    {
      get 
      { int help;
        
        help = m_gtLabelTemplate.GetColumnIndex();
		    m_check_error();
        return help; }
      set 
      { m_gtLabelTemplate.SetColumnIndex(value);
		    m_check_error();
      }
    }
  
  	public bool Transparent
    {
      set{ m_gtLabelTemplate.SetTransparent(value); } 
      get { return m_gtLabelTemplate.GetTransparent(); }
    }
    public bool Duplicates
    {
      get { return m_gtLabelTemplate.GetDuplicates(); }
      set { m_gtLabelTemplate.SetDuplicates(value); } 
    }
    public bool Overlapping
    {
      get { return m_gtLabelTemplate.GetOverlapping(); }
      set { m_gtLabelTemplate.SetOverlapping(value); } 
    }

    /// <summary>
    /// Interne Methode zur Rückgabe der Referenz auf die Datenstruktur.
    /// </summary>
    internal gtLabelTemplate GetGtLabelTemplate()
    { return m_gtLabelTemplate; }
    /// <summary>
    /// Interne Methode zur Übergabe der Referenz auf die Datenstruktur.
    /// </summary>
    internal void SetGtLabelTemplate(gtLabelTemplate a)
    { m_gtLabelTemplate = a; }
  }
	/// <summary>
	/// Zusammenfassung für CMapShapeFile.
	/// </summary>
  public partial class MapShapeFile:IDrawObject
	{
    private gtMapShapeFile m_gtMapShapeFile;

    internal MapShapeFile(gtMapShapeFile pGtMapShapeFile)
    {
      // The new handle gets its own reference before anything is stored, so the wrapper holds one
      // count for its lifetime. Callers that also release their own copy afterwards leave the
      // native object alive through this count.
      if(pGtMapShapeFile != null)
      {pGtMapShapeFile.AddReference();}
      // The field is still null at this point in a constructor, so this release block never runs
      // here; it only matters if the same sequence is reused on a wrapper that already holds a
      // handle.
      if(m_gtMapShapeFile != null && !Environment.HasShutdownStarted)
      { if(m_gtMapShapeFile.ReleaseObject() == 0)
        {gtMapShapeFile help = m_gtMapShapeFile;
          if(help != null)
          help.DestroyObject();
        }
        m_gtMapShapeFile = null;
      }
      m_gtMapShapeFile = pGtMapShapeFile;
    }

    internal gtMapShapeFile GetGtMapShapeFile()
    { return m_gtMapShapeFile;}

    public virtual ObjectType ObjectType
    {
      get
      { return  ObjectType.DOBJECT_MAP_SHAPE_FILE;  }
    }


    public int  ID
    {
      get
      { return m_gtMapShapeFile.GetHandle(); }
      set
      {
        m_gtMapShapeFile.SetHandle(value);
		m_check_error();
      }
    }

    public Pen   Border
    {
	  get
      { gtPen help = m_gtMapShapeFile.GetBorder();
        Pen Result;
        
        m_check_error();
	    Result = (help != null)? new Pen(help): null;
        return Result;
      }
      set
      { gtPen help = null;
        // A null pen clears the border in the kernel instead of throwing, unlike the label and
        // template setters.
        if(value != null) 
        {
          help = value.GetGtPen();
        }
        m_gtMapShapeFile.SetBorder(help);
        m_check_error();
      }
    }
  
  	public Brush Background
    {
      get
      { gtBrush help = m_gtMapShapeFile.GetBrush();
        Brush Result;
        
        m_check_error();
	    Result = (help != null)? new Brush(help): null;
        return Result;
      }
      set
      { gtBrush help = null;
        if(value != null) 
        {
          help = value.GetGtBrush();
        }
        m_gtMapShapeFile.SetBackground(help);
        m_check_error();
      }
    }
  	public double Resolution
    {
      set
      {
        m_gtMapShapeFile.SetResolution(value);
        m_check_error();
      }
      get { return m_gtMapShapeFile.GetResolution(); }
    } 

  	public LabelTemplate  LabelTemplate
    {
      set
      { gtLabelTemplate help = null;

        // Passing null detaches the label template from the shape file.
        if(value != null)
        { help = value.GetGtLabelTemplate();}
        m_gtMapShapeFile.SetLabelTemplate(help);
        m_check_error();
      }
      get
      { gtLabelTemplate  help = m_gtMapShapeFile.GetLabelTemplate();
        LabelTemplate        Result = null;

        m_check_error();
        if(help != null)
        { Result = new LabelTemplate(help); }
        return Result;
      }
    }
    public GpsShapeNET.ShapeFile  ShapeFile
    {
      get
      { gtShapeFile help = m_gtMapShapeFile.GetShapeFile();
        GpsShapeNET.ShapeFile   Result;
        
        m_check_error();
        Result = (help != null) ? help.GetNetShapeFile() : null;
        return Result;
      }
    }
  	public IDrawObject NodeTemplate
    {
      set
      { gtDrawObject help;
        
        // The wrapper object is reduced to its native draw object; what a null value turns into is
        // left to the converter.
        help = convIDrawObject.ExtractGtDrawObject(value);
        m_gtMapShapeFile.SetNodeTemplate(help);
        m_check_error();
      }
      get
      { gtDrawObject help;
        
        help = m_gtMapShapeFile.GetNodeTemplate();
        m_check_error();
        // The native draw object is turned back into a matching managed type through its object
        // type.
        return convIDrawObject.MakeIDrawObject(help);
      }
    }
  	public bool ShowLabels
    {
      set
      {
        m_gtMapShapeFile.SetShowLabels(value);
		    m_check_error();
      }
      get
      { bool help;
        
        help = m_gtMapShapeFile.GetShowLabels();
		    m_check_error();
        return help;}
    }
	}
}
