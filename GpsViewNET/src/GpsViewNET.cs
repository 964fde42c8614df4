/*
 * Wraps lower-level gt objects in .NET classes and defines small data holders for files,
 * decompression and drawing. Pen and TextFont keep no state of their own: each property forwards
 * to the gtPen or gtTextFont they hold. Internal Get and Set methods let other code reach or
 * replace that wrapped object. gtChunk reads an eight-byte chunk header from a gtFile,
 * gtDecompress holds an input file and a zlib stream layout, and gtDrawInfo records a
 * device-context handle with a window rectangle. Most classes use an exit flag in try/finally so
 * that a constructor that throws calls DestroyObject.
 */
using System;
using System.CodeDom.Compiler;
using System.Windows.Forms;
using Microsoft.Win32;

using GpsToolsNET;
using GpsViewNET;

namespace GpsViewNET {
  #region struct Pen, TextFont

  public class Pen {
    gtPen m_gtPen;
    /// <summary>
    /// Keeps the reference it is given, so changes made through this Pen show in every other holder
    /// of p.
    /// </summary>
    internal Pen (gtPen p) {
      m_gtPen = p;
    }
    public Pen () {
      m_gtPen = new gtPen ();
    }
    public short Red {
      get {
        return m_gtPen.GetRed ();
      }
      set {
        m_gtPen.SetRed (value);
      }
    }
    public short Green {
      get {
        return m_gtPen.GetGreen ();
      }
      set {
        m_gtPen.SetGreen (value);
      }
    }
    public short Blue {
      get {
        return m_gtPen.GetBlue ();
      }
      set {
        m_gtPen.SetBlue (value);
      }
    }
    public short Width {
      get {
        return m_gtPen.GetWidth ();
      }
      set {
        m_gtPen.SetWidth (value);
      }
    }
    /// <summary>
    /// Casts through int both ways; a native style with no PenStyle member comes back as an unnamed
    /// enum value.
    /// </summary>
    public PenStyle Style {
      set {
        m_gtPen.SetStyle ((int)value);
      }
      get {
        return (PenStyle)m_gtPen.GetStyle ();
      }
    }
    /// <summary>
    /// Get builds a fresh Color from three channel reads on each call; set writes only the three
    /// channels and leaves Width and Style as they were.
    /// </summary>
    internal Color Color {
      get {
        gtPen color = m_gtPen;
        Color r_color = new Color ();
        r_color.Red = color.GetRed ();
        r_color.Green = color.GetGreen ();
        r_color.Blue = color.GetBlue ();
        return r_color;
      }
      set {
        m_gtPen.SetRed (value.Red);
        m_gtPen.SetGreen (value.Green);
        m_gtPen.SetBlue (value.Blue);
      }
    }
    //NET internal functions
    internal gtPen GetGtPen () {
      return m_gtPen;
    }
    internal void SetGtPen (gtPen pen) {
      m_gtPen = pen;
    }
  }

  public partial class TextFont {
    gtTextFont m_gtTextFont;

    internal TextFont (gtTextFont font) {
      m_gtTextFont = font;
    }
    public TextFont () {
      m_gtTextFont = new gtTextFont ();
    }
    public bool Bold {
      get {
        return m_gtTextFont.GetBold ();
      }
      set {
        m_gtTextFont.SetBold (value);
      }
    }
    public bool Italic {
      get {
        return m_gtTextFont.GetItalic ();
      }
      set {
        m_gtTextFont.SetItalic (value);
      }
    }
    /// <summary>
    /// Size, Color and Face follow each native call with m_check_error; Bold and Italic do not.
    /// </summary>
    public double Size {
      get {
        return m_gtTextFont.GetSize ();
      }
      set {
        m_gtTextFont.SetSize (value);
        m_check_error ();
      }
    }
    /// <summary>
    /// Get returns a new Pen wrapping the font's gtPen on every call, or null when GetColor returns
    /// null. Set needs a non-null value, since value.GetGtPen() is called on it.
    /// </summary>
    public Pen Color {
      get {
        gtPen gt_pen = m_gtTextFont.GetColor ();
        m_check_error ();
        Pen pen;
        if (gt_pen!=null)
          pen = new Pen (gt_pen);
        else
          pen = null;
        return pen;
      }
      set {
        m_gtTextFont.SetColor (value.GetGtPen ());
        m_check_error ();
      }
    }
    public string Face {
      get {
        // NETGetString is called on the result, so GetFace must return a non-null gtString here.
        gtString face = m_gtTextFont.GetFace ();
        m_check_error ();
        return face.NETGetString ();
      }
      set {
        m_gtTextFont.SetFace (new gtString (value));
        m_check_error ();
      }
    }
    internal gtTextFont GetGtTextFont () {
      return m_gtTextFont;
    }
    internal void SetGtTextFont (gtTextFont font) {
      m_gtTextFont = font;
    }
  }
  #endregion

  class gtChunk : gtObject {
    public gtChunk () {
      bool exit = false;
      try {
        m_last_chunk = 0;
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    /// <summary>
    /// p_chunk_id and p_chunk_size must each point at four writable bytes. The size read and the
    /// seek run only when m_copy_err returns 0 after the id read. For a header at offset 100, the
    /// reads leave the file at 108 and the seek back by 8 returns it to 100, so the next read
    /// starts at the same header.
    /// </summary>
    unsafe public void ReadHeaderStay (gtFile file, UInt32* p_chunk_id, int* p_chunk_size) {
      file.Read (p_chunk_id, 4);
      if (m_copy_err(file)==0) {
        file.Read (p_chunk_size, 4);
        file.Seek (-8, SeekMethod.SEEK_CUR);
        m_copy_err (file);
      }
    }
    /// <summary>
    /// Same reads without seeking back: a header at offset 100 leaves the file at 108, where the
    /// chunk's data starts.
    /// </summary>
    unsafe public void ReadHeader (gtFile file, UInt32* p_chunk_id, int* p_chunk_size) {
      file.Read (p_chunk_id, 4);
      if (m_copy_err(file)==0) {
        file.Read (p_chunk_size, 4);
        m_copy_err (file);
      }
    }

    #region privates
    int m_last_chunk;
    #endregion

    public void FinalizeNow () {
      GC.SuppressFinalize (this);
      Finalize ();
    }
  }

  #region zlib: lib + header
  /// <summary>
  /// Field order and types follow zlib's z_stream, and a C# struct is laid out sequentially by
  /// default, so native code can read it field for field.
  /// </summary>
  unsafe struct z_stream_s {
    public byte* next_in;
    public uint avail_in;
    public uint total_in;

    public byte* next_out;
    public uint avail_out;
    public uint total_out;

    public byte* msg;
    public IntPtr state;

    public byte* zalloc;
    public byte* zfree;
    public byte* opaque;

    public int data_type;
    public uint adler;
    public uint reserved;
  }
  class gtDecompress : gtObject {
    gtFile m_file;
    z_stream_s m_stream;
    unsafe byte* m_input_buf;
    int m_input_size;

    public unsafe gtDecompress (gtFile input) {
      bool exit = false;
      try {
        m_file = input;
        m_input_buf = null;
        m_input_size = 0;
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }

    public void FinalizeNow () {
      GC.SuppressFinalize (this);
      Finalize ();
    }
  }
  #endregion

  class gtDrawInfo : gtObject {
    /// <summary>
    /// Copies the window's position and size once; later changes to win are not seen here.
    /// </summary>
    public gtDrawInfo (int hdc, gtWindow win) {
      bool exit = false;
      try {
        m_hdc = hdc;
        m_left = win.GetLeft ();
        m_top = win.GetTop ();
        m_width = win.GetWidth ();
        m_height = win.GetHeight ();
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    public gtDrawInfo () {
      bool exit = false;
      try {
        m_hdc = 0;
        m_height = 0;
        m_width = 0;
        m_top = 0;
        m_left = 0;
        exit = true;
      } finally {
        if (!exit) DestroyObject ();
      }
    }
    public int GetHDC () { return m_hdc; }
    public void SetHDC (int v) { m_hdc = v; }
    public int GetLeft () { return m_left; }
    public int GetTop () { return m_top; }
    public int GetWidth () { return m_width; }
    public int GetHeight () { return m_height; }

    public void SetLeft (int v) { m_left = v; }
    public void SetTop (int v) { m_top = v; }
    public void SetWidth (int v) { m_width = v; }
    public void SetHeight (int v) { m_height = v; }

    #region privates
    int m_hdc;
    int m_left;
    int m_top;
    int m_width;
    int m_height;
    #endregion

    /// <summary>
    /// SuppressFinalize comes first so the GC does not run Finalize again after this explicit call.
    /// </summary>
    public void FinalizeNow () {
      GC.SuppressFinalize (this);
      Finalize ();
    }
  }
}
