/*
 * Carries a message between objects: an integer id plus two reference-counted gtObject values, a
 * source and a parameter. Each object stored gets AddReference when it comes in. It gets
 * ReleaseObject when it is replaced or on Close, followed by Dispose if the returned count is
 * zero, and releases are skipped once runtime shutdown has started. The getters add a reference
 * before returning, so each caller owns that reference and must release it. The message's text is
 * the parameter's text.
 */
using System;
using GpsToolsNET;

namespace GpsViewNET
{
  internal class gtMessage : gtObject
  {
    private gtObject m_source;
    private gtObject m_param;
    private int      m_message_id;

    /// <summary>
    /// Both src and param receive a reference here. If construction throws part way, constructed
    /// stays false and the finally block disposes the half-built message.
    /// </summary>
    public gtMessage(gtObject src, gtObject param, int msg_id)
    {
      bool constructed=false;
      try
      {
        m_source = null;
        if( src != null )
        {
          src.AddReference();
        }
        if( (m_source != null) && (!Environment.HasShutdownStarted) )
        {
          if (m_source.ReleaseObject() == 0)
          {
            if( m_source != null )
            {
              m_source.Dispose();
            }
          }
          m_source = null;
        }
        m_source = src;

        m_param = null;
        if( param != null )
        {
          param.AddReference();
        }
        if( (m_param != null) && (!Environment.HasShutdownStarted) )
        {
          if (m_param.ReleaseObject() == 0)
          {
            if( m_param != null )
            {
              m_param.Dispose();
            }
          }
          m_param = null;
        }
        m_param = param;

        m_message_id = msg_id;

        constructed=true;
      }
      finally
      {
        if( constructed==false )
        {
          this.Dispose();
        }
      }

    }
    
    public gtMessage()
    {
      bool constructed=false;
      try
      {
        m_source = null;
        m_param = null;
        m_message_id = 0;

        constructed=true;
      }
      finally
      {
        if( constructed==false )
        {
          this.Dispose();
        }
      }

    }

    /// <summary>
    /// Releases both held objects and nulls the fields, so a second Close does nothing; during
    /// runtime shutdown the fields are left untouched.
    /// </summary>
    public override void Close()
    {
      if( (m_source != null) && (!Environment.HasShutdownStarted) )
      {
        if (m_source.ReleaseObject() == 0)
        {
          if( m_source != null )
          {
            m_source.Dispose();
          }
        }
        m_source = null;
      }

      if( (m_param != null) && (!Environment.HasShutdownStarted) )
      {
        if (m_param.ReleaseObject() == 0)
        {
          if( m_param != null )
          {
            m_param.Dispose();
          }
        }
        m_param = null;
      }
    }

    /// <summary>
    /// The caller receives an added reference and owns it; null comes back when no source is set.
    /// </summary>
    public gtObject GetSource()
    {
      if( m_source != null )
      {
        m_source.AddReference();
      }
      return m_source;
    }

    /// <summary>
    /// The new object is referenced before the old one is released, so passing the object already
    /// held cannot drop its count to zero and dispose it in between.
    /// </summary>
    public void SetSource(gtObject a)
    {
      if( a != null )
      {
        a.AddReference();
      }
      if( (m_source != null) && (!Environment.HasShutdownStarted) )
      {
        if (m_source.ReleaseObject() == 0)
        {
          if( m_source != null )
          {
            m_source.Dispose();
          }
        }
        m_source = null;
      }
      m_source = a;
    }

    public gtObject GetParam()
    {
      if( m_param != null )
      {
        m_param.AddReference();
      }
      return m_param;
    }

    public void SetParam(gtObject v)
    {
      if( v != null )
      {
        v.AddReference();
      }
      if( (m_param != null) && (!Environment.HasShutdownStarted) )
      {
        if (m_param.ReleaseObject() == 0)
        {
          if( m_param != null )
          {
            m_param.Dispose();
          }
        }
        m_param = null;
      }
      m_param = v;
    }


    public int GetMessageID()
    {
      return m_message_id;
    }

    public void SetMessageID(int v)
    {
      m_message_id = v;
    }

    /// <summary>
    /// Returns null when no parameter is set.
    /// </summary>
    public override gtString GetString()
    {
      if( m_param != null )
      {
        return m_param.GetString();
      }
      return null;
    }
  }
}
