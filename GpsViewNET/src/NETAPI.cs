/*
 * Wraps handle objects from the gt layer (brushes, icons, ellipses, rectangles, lines, points, map
 * shapes and layers) in public classes for the GpsViewNET API. Each wrapper holds one gt handle in
 * a private field, and its properties forward reads and writes to that handle's Get/Set methods.
 * Many setters, and some getters, call m_check_error right after the handle call. Values crossing
 * the boundary are converted: positions through gtPosition, names through gtString, and node
 * objects through convIDrawObject. The internal Get/Set handle methods let one wrapper hand its
 * handle to another, as when a Brush is assigned to an Ellipse. Some reference-counted handles are
 * released with ReleaseObject, and Destroy is called when the count reaches zero; this step is
 * skipped once runtime shutdown has started.
 */
using GpsToolsNET;
using System;
using System.Runtime.InteropServices;
using GpsShapeNET;

namespace GpsViewNET
{
	/// <summary>
	/// Summary description for Brush.
	/// </summary>
	public class Brush
	{
		/// <summary>
		/// Every property reads and writes through this handle, so Brush wrappers built on the same
		/// handle see each other's changes.
		/// </summary>
		private gtBrush m_gtBrush;

		/// <summary>
		/// Wraps an existing handle without creating a new native brush; the Ellipse Brush getter
		/// builds its result this way.
		/// </summary>
		internal Brush(gtBrush pHandle)
		{
			m_gtBrush=pHandle;
		}

		/// <summary>
		/// Builds a new native brush from the three components of a Color.
		/// </summary>
		internal Brush(Color color)
		{
			m_gtBrush=new gtBrush(color.Red,color.Green,color.Blue);
		}

		public Brush(int Red, int Green, int Blue)
		{
			m_gtBrush=new gtBrush(Red,Green,Blue);
			
		}

		/// <summary>
		/// The initial colour, style and transparency come from the gtBrush default constructor.
		/// </summary>
		public Brush()
		{
			m_gtBrush=new gtBrush();
		}
		public short Red 
		{
			get {
				// The component is narrowed to short for the public property; the setter passes
				// the short value straight through.
				return (short)m_gtBrush.GetRed();
			}
			set
			{
				m_gtBrush.SetRed(value);
			}
		}


		public short Green 
		{
			get {
				return (short)m_gtBrush.GetGreen();
			}
			set
			{
				m_gtBrush.SetGreen(value);
			}
		}

		public short Blue 
		{
			get {
				return (short)m_gtBrush.GetBlue();
			}
			set
			{
				m_gtBrush.SetBlue(value);
			}
		}
		
		public bool Transparent 
		{
			// The MarshalAs attributes make the bool marshal as a one-byte value when it crosses
			// into native code.
			[return: MarshalAs(UnmanagedType.U1)]
			get{
				return m_gtBrush.GetTransparent();
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set {
				m_gtBrush.SetTransparent(value);
			}
		}

		/// <summary>
		/// The style is stored natively as an int and cast both ways, so an int with no BrushStyle
		/// name comes back as an unnamed enum value.
		/// </summary>
		public BrushStyle  Style 
		{
			set 
			{
				m_gtBrush.SetStyle((int)value);
			}
			get{
				return (BrushStyle)m_gtBrush.GetStyle();
			}
		}

		internal Color Color
		{
			// Writes the components one at a time, so the brush holds a mixed colour while the
			// three calls are in progress.
			set
			{
				m_gtBrush.SetRed(value.Red);
				m_gtBrush.SetGreen(value.Green);
				m_gtBrush.SetBlue(value.Blue);
			}
			// Builds a new Color from the current components, so changing the returned object does
			// not change the brush.
			get	{
				gtBrush m_gt;Color m_nk;
				m_nk=new Color();m_gt=m_gtBrush;
				m_nk.Red=(short)m_gt.GetRed();
				m_nk.Green=(short)m_gt.GetGreen();
				m_nk.Blue=(short)m_gt.GetBlue();
				return m_nk;
			}
		}
		
		/// <summary>
		/// Gives other wrappers the raw handle so they can pass it to native setters such as
		/// SetBrush.
		/// </summary>
		internal gtBrush GetGtBrush()
		{
			
			return m_gtBrush;
		}

		/// <summary>
		/// Points the wrapper at a different handle; the reference count of the old handle is not
		/// touched here.
		/// </summary>
		internal void SetGtBrush(gtBrush handle)
		{
			m_gtBrush=handle;
		}
	
	}	
	
	/// <summary>
	/// Summary description for Icon.
	/// </summary>
	public partial class Icon:IDisposable, IDrawObject
	{
		private gtIcon m_gtIcon;
		/// <summary>
		/// Set by Dispose, so a second Dispose call skips the release.
		/// </summary>
		private bool m_disposed;

		internal Icon(gtIcon pHandle)
		{
			m_gtIcon=pHandle;
		}

		public string Name 
		{
			get{ 
				// The error check runs before the string is converted, so a failed GetName is
				// reported through m_check_error before NETGetString is called.
				gtString m_gt=m_gtIcon.GetName();
				this.m_check_error();
				return m_gt.NETGetString();
			}
		}

		public virtual ObjectType ObjectType
		{

			get{
				return ObjectType.DOBJECT_ICON;
			}
		}

		internal gtIcon GetGtIcon()
		{
			return m_gtIcon;
		}

		internal void SetGtIcon(gtIcon handle){
			m_gtIcon=handle;
		}

		/// <summary>
		/// Drops this wrapper's reference on the native icon and destroys the icon when the count
		/// reaches zero. The handle is then cleared so it is not released again. During runtime
		/// shutdown the release is skipped, but the object is still marked disposed.
		/// </summary>
		protected void Dispose ([MarshalAs(UnmanagedType.U1)]bool disposing)
		{
			if (!m_disposed && this.m_gtIcon!=null && !Environment.HasShutdownStarted)
			{
				if (this.m_gtIcon.ReleaseObject() == 0)
				{
					gtIcon ptrObject=this.m_gtIcon;
					if(ptrObject!=null)
					{
						ptrObject.Destroy();
					}
				}
				this.m_gtIcon = null;
			}
			this.m_disposed = true;
		}

		public virtual void Dispose()
		{
			this.Dispose(true);
			// The handle was already released above, so finalization is suppressed.
			System.GC.SuppressFinalize(this);
		}


	}

	/// <summary>
	/// Summary description for Ellipse.
	/// </summary>
	public partial class Ellipse:IDrawObject
	{
		private gtEllipse m_gtEllipse;

		internal Ellipse(gtEllipse pHandle)
		{
			m_gtEllipse=pHandle;
		}

		/// <summary>
		/// The ID is the native object's handle number; setting it is followed by an error check.
		/// </summary>
		public int ID 
		{
			get{
				return m_gtEllipse.GetHandle();
			}
			set{
				m_gtEllipse.SetHandle(value);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position
		{
			get{
				// A null native position maps to a null Position; any other value is converted
				// with GetNetPosition.
				gtPosition m_gt=m_gtEllipse.GetPosition();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				// The cast to object makes this a reference comparison, bypassing any == operator
				// defined on Position. A null value clears the native position.
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtEllipse.SetPosition(lpPosition);
				this.m_check_error();
			}
		}

		public int Width 
		{
			get {
				return m_gtEllipse.GetWidth();
			}
			set {
				m_gtEllipse.SetWidth(value);
				this.m_check_error();
			}
		}

		public int Height
		{
			get
			{
				return m_gtEllipse.GetHeight();	
			}
			set
			{
				m_gtEllipse.SetHeight(value);
				this.m_check_error();
			}
		}

		public int OffsetX
		{
			get
			{
				return m_gtEllipse.GetOffsetX();
			}
			set
			{
				m_gtEllipse.SetOffsetX(value);
				this.m_check_error();
			}
		}

		public int OffsetY
		{
			get
			{
				return m_gtEllipse.GetOffsetY();
			}
			set {
				m_gtEllipse.SetOffsetY(value);
				this.m_check_error();
			}
		}

		public Brush Brush
		{
			get {
				// The getter wraps the native brush and then drops one reference on it, destroying
				// it when the count reaches zero. The returned Brush keeps the same handle. The
				// release is skipped during shutdown.
				gtBrush m_gt=m_gtEllipse.GetBrush();
				Brush m_nk;
				
				if (m_gt!=null) {
					m_nk=new Brush(m_gt);
				} else {
					m_nk=null;
				}

				if(m_gt!=null && !Environment.HasShutdownStarted){
					if(m_gt.ReleaseObject()==0)
					{
						m_gt.Destroy();
					}
				}

				return m_nk;
			}
			set {
				gtBrush m_gt;
				// Assigning null passes a null handle to SetBrush.
				if (value!=null) {
					m_gt=value.GetGtBrush();
				} else {
					m_gt=null;
				}
				m_gtEllipse.SetBrush(m_gt);
				this.m_check_error();
			}
		}

		public Pen Pen
		{
			get{
				// Follows the same wrap-then-release pattern as the Brush getter above.
				gtPen m_gt=m_gtEllipse.GetPen();
				Pen m_nk;

				if (m_gt!=null){
					m_nk=new Pen(m_gt);
				}
				else
				{
					m_nk=null;
				}

				if(m_gt!=null && !Environment.HasShutdownStarted){
					if(m_gt.ReleaseObject()==0)
					{
						m_gt.Destroy();
					}
				}

				return m_nk;
			}
			set {
				gtPen m_gt;
				if (value!=null) {
					m_gt=value.GetGtPen();
				} else {
					m_gt=null;
				}
				m_gtEllipse.SetPen(m_gt);
				this.m_check_error();
			}
		}

		public virtual ObjectType ObjectType
		{
			get{
				return ObjectType.DOBJECT_ELLIPSE;
			}
		}
		

		internal gtEllipse GetGtEllipse()
		{
			return m_gtEllipse;
		}

		internal void SetGtEllipse(gtEllipse handle)
		{
			m_gtEllipse=handle;
		}

		

	}
	
	/// <summary>
	/// Summary description for Rectangle.
	/// </summary>
	public partial class Rectangle:IDrawObject
	{
		private gtRectangle m_gtRectangle;

		internal Rectangle(gtRectangle pHandle)
		{
			m_gtRectangle=pHandle;
		}

		public int ID 
		{
			get{
				return m_gtRectangle.GetHandle();
			}
			set{
				m_gtRectangle.SetHandle(value);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position
		{
			get{
				// Position, Position1 and Position2 all use the same null-preserving conversion
				// between gtPosition and Position.
				gtPosition m_gt=m_gtRectangle.GetPosition();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtRectangle.SetPosition(lpPosition);
				this.m_check_error();
			}
		}

		public int Width 
		{
			get {
				return m_gtRectangle.GetWidth();
			}
			set {
				m_gtRectangle.SetWidth(value);
				this.m_check_error();
			}
		}

		public int Height
		{
			get
			{
				return m_gtRectangle.GetHeight();	
			}
			set
			{
				m_gtRectangle.SetHeight(value);
				this.m_check_error();
			}
		}

		public int OffsetX
		{
			get
			{
				return m_gtRectangle.GetOffsetX();
			}
			set
			{
				m_gtRectangle.SetOffsetX(value);
				this.m_check_error();
			}
		}

		public int OffsetY
		{
			get
			{
				return m_gtRectangle.GetOffsetY();
			}
			set {
				m_gtRectangle.SetOffsetY(value);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position1
		{
			get{
				gtPosition m_gt=m_gtRectangle.GetPosition1();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtRectangle.SetPosition1(lpPosition);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position2
		{
			get{
				gtPosition m_gt=m_gtRectangle.GetPosition2();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtRectangle.SetPosition2(lpPosition);
				this.m_check_error();
			}
		}

		public Brush Brush
		{
			get{
				// Unlike the Ellipse getter, this wraps whatever GetBrush returns and drops no
				// reference.
				return new Brush(m_gtRectangle.GetBrush());
			}
			set{
				gtBrush m_gt=null;
				if (value != null)
				{
					m_gt = value.GetGtBrush();
				}
				// A null Brush reaches SetBrush as a null handle.
				m_gtRectangle.SetBrush(m_gt);
				this.m_check_error();
			}

		}

		public Pen Pen 
		{
			get{
				// Wraps the native pen directly, without a null check or a release.
				return new Pen(m_gtRectangle.GetPen());
			}
			set{
				gtPen m_gt=null;
				if(value!=null)
				{
					m_gt=value.GetGtPen();
				}
				m_gtRectangle.SetPen(m_gt);
				this.m_check_error();
			}
		}

		public virtual ObjectType ObjectType
		{

			get{
				return ObjectType.DOBJECT_RECTANGLE;
			}
		}

		internal gtRectangle GetGtRectangle()
		{
			return m_gtRectangle;
		}

		internal void SetGtRectangle(gtRectangle handle)
		{
			m_gtRectangle=handle;
		}
	}

	/// <summary>
	/// Summary description for Line.
	/// </summary>
	public partial class Line:IDrawObject
	{
		private gtLine m_gtLine;

		internal Line(gtLine pHandle)
		{
			m_gtLine=pHandle;
		}

		public int ID 
		{
			get{
				return m_gtLine.GetHandle();
			}
			set{
				m_gtLine.SetHandle(value);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position1
		{
			get{
				// A line is defined by its two end positions; each one converts null to null in
				// both directions.
				gtPosition m_gt=m_gtLine.GetPosition1();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtLine.SetPosition1(lpPosition);
				this.m_check_error();
			}
		}

		public GpsToolsNET.Position Position2
		{
			get{
				gtPosition m_gt=m_gtLine.GetPosition2();
				GpsToolsNET.Position m_ld;
				if (m_gt!=null) {
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set{
				gtPosition lpPosition;
				
				if((object)value!=null) {
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtLine.SetPosition2(lpPosition);
				this.m_check_error();
			}
		}

		public Pen Pen 
		{
			get{
				// Follows the same direct-wrap pattern as the Rectangle Pen getter.
				return new Pen(m_gtLine.GetPen());
			}
			set{
				gtPen m_gt=null;
				if(value!=null)
				{
					m_gt=value.GetGtPen();
				}
				m_gtLine.SetPen(m_gt);
				this.m_check_error();
			}
		}

		public virtual ObjectType ObjectType
		{

			get{
				return ObjectType.DOBJECT_LINE;
			}
		}

		internal gtLine GetGtLine()
		{
			return m_gtLine;
		}

		internal void SetGtLine(gtLine handle)
		{
			m_gtLine=handle;
		}
	}

	/// <summary>
	/// Summary description for Point.
	/// </summary>
	public class Point
	{
		/// <summary>
		/// Point has no error checks; its properties forward straight to the handle.
		/// </summary>
		private gtPoint m_gtPoint;

		internal Point(gtPoint pHandle)
		{
			m_gtPoint=pHandle;
		}
		public Point()
		{
			m_gtPoint=new gtPoint();
		}

		public Point(int X, int Y)
		{
			// Creates a native point from integer coordinates; DoubleX and DoubleY are read-only
			// views of the same point.
			m_gtPoint = new gtPoint(X, Y);
		}

		public int X
		{
			get {
				return m_gtPoint.GetX();
			}
			set
			{
				m_gtPoint.SetX(value);
			}
		}

		public int Y
		{
			get{
				return m_gtPoint.GetY();
			}
			set
			{
				m_gtPoint.SetY(value);
			}
		}

		public double DoubleX
		{
			get
			{
				return m_gtPoint.GetDoubleX();
			}
		}

		public double DoubleY
		{
			get
			{
				return m_gtPoint.GetDoubleY();
			}
		}

		internal gtPoint GetGtPoint()
		{
			return m_gtPoint;
		}

		internal void SetGtPoint(gtPoint pHandle){
			m_gtPoint=pHandle;
		}
	}


	/// <summary>
	/// Summary description for MapShape.
	/// </summary>
	public partial class MapShape:IDrawObject
	{
		private gtMapShape m_gtMapShape;
		
		public int ID
		{
			get{return m_gtMapShape.GetHandle();}
			set{m_gtMapShape.SetHandle(value);m_check_error();}
		}

		public GpsShapeNET.Shape Shape
		{
			get
			{
				// Only the getter is exposed; the native shape is checked for errors and then
				// converted with GetNetShape, and null stays null.
				gtShape m_gt=m_gtMapShape.GetShape();
				this.m_check_error();
				
				
				GpsShapeNET.Shape m_ld;
				if(m_gt!=null){
					m_ld=m_gt.GetNetShape();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
		}

		public IDrawObject NodeTemplate
		{
			get{
				// convIDrawObject turns the native draw object into the matching public wrapper;
				// the setter does the reverse with ExtractGtDrawObject.
				gtDrawObject m_gt=this.m_gtMapShape.GetNodeTemplate();
				this.m_check_error();
				return convIDrawObject.MakeIDrawObject(m_gt);
			}
			set	{
				gtDrawObject m_gt=convIDrawObject.ExtractGtDrawObject(value);
				m_gtMapShape.SetNodeTemplate(m_gt);
				m_check_error();
			}
			
		}

		public Pen Border
		{
			get{
				// Border is read with GetBorder and written with SetBorder; null stays null in
				// both directions.
				gtPen m_gt=m_gtMapShape.GetBorder();
				this.m_check_error();
				
				Pen m_ld;
				if(m_gt!=null){
					m_ld=new Pen(m_gt);
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set {
				gtPen  m_gt=null;
				if(value!=null){
					m_gt=value.GetGtPen();
				}
				m_gtMapShape.SetBorder(m_gt);
				m_check_error();
			}
			
				
		}

		public Brush Background
		{
			get
			{	
				// Reads through GetBrush but writes through SetBackground.
				gtBrush  m_gt=m_gtMapShape.GetBrush();
				this.m_check_error();
				
				Brush m_ld;
				if (m_gt!=null){
					m_ld=new Brush(m_gt);
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set
			{
				gtBrush m_gt=null;
				if(value!=null)
				{
					m_gt=value.GetGtBrush();
				}
				m_gtMapShape.SetBackground(m_gt);
				m_check_error();
			}
		}

		public GpsToolsNET.Position Position{
			
			get
			{
				gtPosition m_gt=m_gtMapShape.GetPosition();
				m_check_error();
				
				
				GpsToolsNET.Position m_ld;
				
				if(m_gt!=null)
				{
					m_ld=m_gt.GetNetPosition();
				}
				else
				{
					m_ld=null;
				}
				return m_ld;
			}
			set 
			{
				gtPosition lpPosition;
				if((object)value!=null)
				{
					lpPosition=new gtPosition(value);
				}
				else
				{
					lpPosition=null;
				}
				m_gtMapShape.SetPosition(lpPosition);
				m_check_error();
			}
		}

		public AlignType AlignX{
			get
			{
				// Alignment is stored natively as an int and cast to AlignType after the error
				// check.
				int m_nk=m_gtMapShape.GetAlignX();
				m_check_error();
				return (AlignType)m_nk;
			}
			set
			{
				m_gtMapShape.SetAlignX((int)value);
				m_check_error();
			}
			
		}

		public AlignType AlignY{
			get
			{
				int m_nk=m_gtMapShape.GetAlignY();
				m_check_error();
				return (AlignType)m_nk;
			}
			set 
			{
				m_gtMapShape.SetAlignY((int)value);
				m_check_error();
			}
		}

		public int OffsetX
		{
			get
			{
				int m_nk;
				m_nk=m_gtMapShape.GetOffsetX();
				m_check_error();
				return m_nk;
			}
			set
			{
				m_gtMapShape.SetOffsetX(value);
				m_check_error();
			}
		}

		public int OffsetY
		{
			get
			{
				int m_nk;
				m_nk=m_gtMapShape.GetOffsetY();
				m_check_error();
				return m_nk;
			}
			set{
				m_gtMapShape.SetOffsetY(value);
				m_check_error();
			}
		}

		/// <summary>
		/// Assigns a draw object to one node of the shape, identified by NodeID; GetNodeObject
		/// reads it back through the same conversion.
		/// </summary>
		public void SetNodeObject (System.Int32 NodeID,IDrawObject DrawObject)
		{
			gtDrawObject obj;
			obj=convIDrawObject.ExtractGtDrawObject(DrawObject);
			m_gtMapShape.SetNodeObject(NodeID,obj);
			m_check_error();
		}

		public IDrawObject GetNodeObject (System.Int32 NodeID){
			gtDrawObject m_gt=m_gtMapShape.GetNodeObject(NodeID);
			m_check_error();
			return convIDrawObject.MakeIDrawObject(m_gt);
		}
		public virtual ObjectType ObjectType
		{

			get{
				return ObjectType.DOBJECT_MAP_SHAPE;
			}
		}

		/// <summary>
		/// Takes one reference on the incoming handle before storing it. The release block acts
		/// only on the field, which has just been set to null.
		/// </summary>
		internal MapShape(gtMapShape GtMapShape)
		{
			
			m_gtMapShape=null;
			if(GtMapShape!=null)GtMapShape.AddReference();
			if(m_gtMapShape!=null && !Environment.HasShutdownStarted)
			{
				if(this.m_gtMapShape.ReleaseObject()==0)
				{	
					gtMapShape lpObjectPtr=this.m_gtMapShape;
					if(lpObjectPtr!=null)
					{
						lpObjectPtr.Destroy();
					}
				}
				this.m_gtMapShape=null;
			}
			this.m_gtMapShape=GtMapShape;
	
		}

		internal gtMapShape GetGtMapShape()
		{
			
			return m_gtMapShape;
		}

		internal void SetGtMapShape(gtMapShape handle)
		{
			m_gtMapShape=handle;
		}
	}

	/// <summary>
	/// Summary description for Layer.
	/// </summary>
	public partial class Layer
	{
		gtLayer m_gtLayer;
		/// <summary>
		/// Clear and every other Layer member run m_check_error after the native call.
		/// </summary>
		public void Clear()
		{
			m_gtLayer.Clear();
			m_check_error();
		}

		public bool Enabled 
		{
			[return: MarshalAs(UnmanagedType.U1)]
			get
			{
				bool m_nk=m_gtLayer.GetEnabled();
				m_check_error();
				return m_nk;
			}
			[param: MarshalAs(UnmanagedType.U1)]
			set
			{
				m_gtLayer.SetEnabled(value);
				m_check_error();
			}
		}

		public string Name {
			get{
				gtString m_gt=m_gtLayer.GetName();
				m_check_error();
				return m_gt.NETGetString();
			}
		}

		public BufferMode  BufferMode
		{
			get 
			{
				int m_nk=m_gtLayer.GetBufferMode();
				m_check_error();
				return (BufferMode)m_nk;
			}
			set
			{
				m_gtLayer.SetBufferMode((int)value);
				m_check_error();
			}
		}

		/// <summary>
		/// Write-only; the colour is passed to the layer as three separate components.
		/// </summary>
		internal Color TransparentColor
		{
			set
			{
				m_gtLayer.SetTransparentColor(value.Red,value.Green,value.Blue);
				m_check_error();
			}
		}

		[return : MarshalAs(UnmanagedType.U1)]
		public bool IsObjectOnLayer(IDrawObject objDrawObject)
		{
			// The draw object is reduced to its native form before the membership test.
			bool m_nk=m_gtLayer.IsObjectOnLayer(convIDrawObject.ExtractGtDrawObject(objDrawObject));
			m_check_error();
			return m_nk;
		}

		internal Layer(gtLayer lpLayers)
		{
			m_gtLayer=lpLayers;
		}

		internal void SetGtLayer(gtLayer lpLayers)
		{
			m_gtLayer=lpLayers;
		}

		internal gtLayer GetGtLayer()
		{
			return m_gtLayer;
		}
	}

	/// <summary>
	/// Summary description for Layers.
	/// </summary>
	public partial class Layers 
	{
		gtLayers m_gtLayers;
		
		/// <summary>
		/// The name is wrapped in a gtString before the native call; a null native layer becomes a
		/// null Layer.
		/// </summary>
		public Layer NewLayer(string Name)
		{
			gtLayer m_gt;
			gtString m_nk=new gtString(Name);
			m_gt=m_gtLayers.NewLayer(m_nk);
			m_check_error();
			Layer m_ld;
			if(m_gt!=null){
				m_ld=new Layer(m_gt);
			}
			else
			{
				m_ld=null;
			}

			return m_ld;
		}

		/// <summary>
		/// objLayer must be non-null, because its handle is read before the native delete. A full
		/// garbage collection is forced after the error check.
		/// </summary>
		public void Delete(Layer objLayer)
		{
			m_gtLayers.DeleteLayer(objLayer.GetGtLayer());
			m_check_error();
			System.GC.Collect();
		}

		/// <summary>
		/// GetByIndex and GetByName return null when the native lookup returns no layer.
		/// </summary>
		public Layer GetByIndex(Int32 Index)
		{
			gtLayer m_gt;
			m_gt=m_gtLayers.GetLayerByIndex(Index);
			m_check_error();
			Layer m_ld;
			if(m_gt!=null){
				m_ld=new Layer(m_gt);
			}
			else
			{
				m_ld=null;
			}

			return m_ld;
		}

		public Layer GetByName(string Name)
		{
			gtLayer m_gt;
			gtString m_nk=new gtString(Name);
			m_gt=m_gtLayers.GetLayerByName(m_nk);
			m_check_error();
			Layer m_ld;
			if(m_gt!=null){
				m_ld=new Layer(m_gt);
			}
			else
			{
				m_ld=null;
			}

			return m_ld;
		}

		public Int32 GetIndex(Layer objLayer)
		{
			int m_nk;
			// Reads the position of the given layer's handle in the native layer list; SetIndex
			// writes it.
			m_nk=m_gtLayers.GetLayerIndex(objLayer.GetGtLayer());
			m_check_error();
			return m_nk;
		}

		public void SetIndex(Layer objLayer,Int32 Index)
		{
			m_gtLayers.SetLayerIndex(objLayer.GetGtLayer(),Index);
			m_check_error();
		}

		public int Count {
			get{
				int m_nk=m_gtLayers.GetCount();
				m_check_error();
				return m_nk;
			}
		}

		internal Layers(gtLayers gt)
		{
			m_gtLayers=gt;
		}

		internal void SetGtLayers(gtLayers gt)
		{
			m_gtLayers=gt;
		}

		internal gtLayers GetGtLayers(){
			
			return m_gtLayers;
		}
	}
}
