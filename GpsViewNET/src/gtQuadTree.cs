/*
 * Spatial index of rectangles. Each stored gtObject is wrapped in a gtQuadTreeObject with its
 * rectangle and placed in the deepest node, within a depth limit, whose bounds wholly contain it.
 * Nodes split their area into four quarters and create child nodes only when an insertion first
 * needs them. Lookups prune any subtree whose bounds do not overlap the query rectangle. They scan
 * a node's own entries before its children in top-left, top-right, bottom-left, bottom-right
 * order. Enumeration of all matches relies on a visited flag kept in every entry, so a
 * GetFirstObjectByCoordinates call must reset the flags before the GetNextObjectByCoordinates
 * calls that follow it.
 */
using System;
using GpsToolsNET;

namespace GpsViewNET
{
  /// <summary>
  /// One rectangular region of the tree, holding the entries that fit it but no single child, plus
  /// up to four child quarters.
  /// </summary>
  internal class gtQuadTreeNode : gtObject
  {
    /// <summary>
    /// Bounds are inclusive and assume the top-left corner has the smaller coordinate on both axes,
    /// because every containment and overlap test compares them with &lt;= and &gt;=.
    /// </summary>
    private int m_iTopLeftX;
    private int m_iTopLeftY;

    private int m_iBottomRightX;
    private int m_iBottomRightY;

    /// <summary>
    /// Created lazily by Add, and not removed by Clear.
    /// </summary>
    private gtQuadTreeNode m_nodeTopLeft;
    private gtQuadTreeNode m_nodeTopRight;
    private gtQuadTreeNode m_nodeBottomLeft;
    private gtQuadTreeNode m_nodeBottomRight;

    /// <summary>
    /// Entries stored at this node; null until the first entry lands here.
    /// </summary>
    private gtLinkedListEx m_listObjects;

    public gtQuadTreeNode(int TopLeftX, int TopLeftY, int lowerRightX, int lowerRightY)
    {
      bool constructed=false;
      try
      {
        m_iTopLeftX = TopLeftX;
        m_iTopLeftY = TopLeftY;

        m_iBottomRightX = lowerRightX;
        m_iBottomRightY = lowerRightY;

        m_nodeTopLeft = null;
        m_nodeTopRight = null;
        m_nodeBottomLeft = null;
        m_nodeBottomRight = null;

        m_listObjects = null;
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
    /// Returns false only when the rectangle is not wholly inside this node; otherwise the object
    /// ends up stored at or below it and true is returned. currentDeapth counts how many more
    /// levels the search may descend.
    /// </summary>
    public bool Add(gtObject obj, int currentDeapth, int topLeftX, int topLeftY, int lowerRightX, int lowerRightY)
    {
      bool returnValue = false;
      if( m_inside(m_iTopLeftX, m_iTopLeftY, m_iBottomRightX, m_iBottomRightY, topLeftX, topLeftY, lowerRightX, lowerRightY) == true )
      {
        // At the last allowed level the entry stays here whatever its size.
        if( currentDeapth == 0 )
        {
          if( m_listObjects == null )
          {
            m_listObjects = new gtLinkedListEx();
          }
          // Wrapping adds a reference to obj; once the wrapper is in the list, this method drops
          // its own hold on the wrapper, disposing it if the count has reached zero.
          gtQuadTreeObject newobj = new gtQuadTreeObject(obj, topLeftX, topLeftY, lowerRightX, lowerRightY);
          m_listObjects.Insert(newobj, -1, false);

          if( (newobj != null) && (!Environment.HasShutdownStarted) )
          {
            if (newobj.ReleaseObject() == 0)
            {
              if( newobj != null )
              {
                newobj.Dispose();
              }
            }
          }

          returnValue = true;
        }
        else
        {
          // Half the node's width and height, made positive whichever way round the corners are,
          // with integer division truncating. Example: node (0,0)-(100,100) gives 50 and 50, so
          // the children are (0,0)-(50,50), (50,0)-(100,50), (0,50)-(50,100) and
          // (50,50)-(100,100). A width of 101 also gives 50, so the right-hand children are one
          // unit wider than the left.
          int m_iWidth = 0;
          int m_iHeight = 0;

          int m_iHalfWidth = 0;
          int m_iHalfHeight = 0;

          m_iWidth = m_iTopLeftX - m_iBottomRightX;
          m_iHalfWidth = m_iWidth / 2;
          if( m_iHalfWidth < 0 )
          {
            m_iWidth = m_iWidth / -2;
          }
          else
          {
            m_iWidth = m_iHalfWidth;
          }

          m_iHeight = m_iTopLeftY - m_iBottomRightY;
          m_iHalfHeight = m_iHeight / 2;
          if( m_iHalfHeight < 0 )
          {
            m_iHeight = m_iHeight / -2;
          }
          else
          {
            m_iHeight = m_iHalfHeight;
          }

          // The first child that wholly contains the rectangle takes it. Because bounds are
          // inclusive, a rectangle lying on a shared line such as x = 50 goes to whichever child
          // comes first in top-left, top-right, bottom-left, bottom-right order. A child is
          // created when first tried and kept even if it rejects the object.
          if( m_nodeTopLeft == null )
          {
            m_nodeTopLeft = new gtQuadTreeNode(m_iTopLeftX,                  m_iTopLeftY,            m_iTopLeftX + m_iWidth,  m_iBottomRightY - m_iHeight       );
          }
          returnValue = m_nodeTopLeft.Add(obj, (currentDeapth-1), topLeftX, topLeftY, lowerRightX, lowerRightY);

          if( returnValue == false )
          {
            if( m_nodeTopRight == null )
            {
              m_nodeTopRight = new gtQuadTreeNode(m_iTopLeftX + m_iWidth,      m_iTopLeftY,            m_iBottomRightX,         m_iBottomRightY - m_iHeight      );
            }
            returnValue = m_nodeTopRight.Add(obj, (currentDeapth-1), topLeftX, topLeftY, lowerRightX, lowerRightY);

            if( returnValue == false )
            {
              if( m_nodeBottomLeft == null )
              {
                int tmp=0;
                tmp = m_iBottomRightY;
                m_nodeBottomLeft = new gtQuadTreeNode(m_iTopLeftX,    tmp - m_iHeight,   m_iTopLeftX +  m_iWidth ,    tmp );
              }
              returnValue = m_nodeBottomLeft.Add(obj, (currentDeapth-1), topLeftX, topLeftY, lowerRightX, lowerRightY);

              if( returnValue == false )
              {
                if( m_nodeBottomRight == null )
                {
                  int tmp=0;
                  tmp = m_iBottomRightY;
                  m_nodeBottomRight = new gtQuadTreeNode(m_iTopLeftX + m_iWidth,   tmp - m_iHeight, m_iBottomRightX,               tmp              );

                }
                returnValue = m_nodeBottomRight.Add(obj, (currentDeapth-1), topLeftX, topLeftY, lowerRightX, lowerRightY);

                // No child holds a rectangle that straddles a split line, so it is stored at this
                // node. Example: (40,10)-(60,20) in the 0..100 node crosses x = 50 and stays in
                // this list.
                if( returnValue == false )
                {
                  if( m_listObjects == null )
                  {
                    m_listObjects = new gtLinkedListEx();
                  }
                  gtQuadTreeObject newobj = new gtQuadTreeObject(obj, topLeftX, topLeftY, lowerRightX, lowerRightY);
                  m_listObjects.Insert(newobj, -1, false);

                  if( (newobj != null) && (!Environment.HasShutdownStarted) )
                  {
                    if (newobj.ReleaseObject() == 0)
                    {
                      if( newobj != null )
                      {
                        newobj.Dispose();
                      }
                    }
                  }

                  returnValue = true;
                }
              }
            }
          }
        }
      }
      return returnValue;
    }

    /// <summary>
    /// Returns the next unvisited object whose stored rectangle overlaps the query and marks its
    /// entry visited, so the following call moves on. The object carries an added reference for the
    /// caller. Null means no unvisited match remains in this subtree, or the node does not overlap
    /// the query at all.
    /// </summary>
    public gtObject GetNextObjectByCoordinates(int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      gtObject returnObject=null;
      bool cont=Overlapping(topLeftX, topLeftY, bottomRightX, bottomRightY,
                                     m_iTopLeftX, m_iTopLeftY, m_iBottomRightX, m_iBottomRightY);
      if( cont==false )
      {
        return (null);
      }

      if( m_listObjects!=null )
      {
        gtQuadTreeObject curr;
        bool over;

        // First and Next take no position argument, so the list itself tracks how far the walk has
        // got.
        curr = (gtQuadTreeObject)m_listObjects.First();
        over = false;

        while( (curr!=null) && (over==false) )
        {
          if( curr.GetVisited()==false )
          {
            over=Overlapping( topLeftX, topLeftY, bottomRightX, bottomRightY,
                                 curr.GetTopleftX(), curr.GetTopleftY(), curr.GetBottomRightX(), curr.GetBottomRightY() );
            if( over==true )
            {
              break; //found the first
            }
          }

          // An entry that was fetched but not chosen is released before the next one is fetched.
          if( (curr != null) && (!Environment.HasShutdownStarted) )
          {
            if (curr.ReleaseObject() == 0)
            {
              if( curr != null )
              {
                curr.Dispose();
              }
            }
          }
          curr = (gtQuadTreeObject)m_listObjects.Next();
        }

        // The flag is set on the matched entry, so repeating the same query skips it and reaches
        // the next match.
        if( over==true )
        {
          curr.SetVisited(true);
          returnObject = curr.GetObject();
       
          if( (curr != null) && (!Environment.HasShutdownStarted) )
          {
            if (curr.ReleaseObject() == 0)
            {
              curr.Dispose();
            }
            curr = null;
          }
        }

        if( (curr != null) && (!Environment.HasShutdownStarted) )
        {
          if (curr.ReleaseObject() == 0)
          {
            if( curr != null )
            {
              curr.Dispose();
            }
          }
        }
      }

      // Children are searched only when this node's own entries gave nothing.
      if( returnObject==null )
      {
        if (m_nodeTopLeft != null)
        {
          returnObject = m_nodeTopLeft.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
        }
        
        if (returnObject == null)
        {
          if (m_nodeTopRight!=null)
          {
            returnObject = m_nodeTopRight.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
          }

          if (returnObject == null)
          {
            if (m_nodeBottomLeft != null)
            {
              returnObject = m_nodeBottomLeft.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
            }

            if (returnObject == null)
            {
              if (m_nodeBottomRight!=null)
              {
                returnObject = m_nodeBottomRight.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
              }
            }
          }
        }
      }

      return returnObject;
    }

    /// <summary>
    /// Works like GetNextObjectByCoordinates but neither reads nor writes the visited flags.
    /// Repeated calls with the same query therefore return the same object: the first overlapping
    /// entry met in node-then-children order.
    /// </summary>
    public gtObject GetAnyObjectByCoordinates(int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      gtObject returnObject=null;
      bool cont=Overlapping(topLeftX, topLeftY, bottomRightX, bottomRightY,
        m_iTopLeftX, m_iTopLeftY, m_iBottomRightX, m_iBottomRightY);
      if( cont==false )
      {
        return (null);
      }

      if( m_listObjects!=null )
      {
        gtQuadTreeObject curr;
        bool over;

        curr = (gtQuadTreeObject)m_listObjects.First();
        over = false;

        while( curr!=null )
        {
          over=Overlapping( topLeftX, topLeftY, bottomRightX, bottomRightY,
                             curr.GetTopleftX(), curr.GetTopleftY(), curr.GetBottomRightX(), curr.GetBottomRightY() );
          if( over==true )
          {
            break; //found the first
          }

          if( (curr != null) && (!Environment.HasShutdownStarted) )
          {
            if (curr.ReleaseObject() == 0)
            {
              if( curr != null )
              {
                curr.Dispose();
              }
            }
          }
          curr = (gtQuadTreeObject)m_listObjects.Next();
        }

        if( over==true )
        {
          returnObject = curr.GetObject();

          if( (curr != null) && (!Environment.HasShutdownStarted) )
          {
            if (curr.ReleaseObject() == 0)
            {
              curr.Dispose();
            }
            curr = null;
          }
        }

        if( (curr != null) && (!Environment.HasShutdownStarted) )
        {
          if (curr.ReleaseObject() == 0)
          {
            if( curr != null )
            {
              curr.Dispose();
            }
          }
        }

      }

      if( returnObject==null )
      {
        if (m_nodeTopLeft != null)
        {
          returnObject = m_nodeTopLeft.GetAnyObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
        }
        
        if (returnObject == null)
        {
          if (m_nodeTopRight!=null)
          {
            returnObject = m_nodeTopRight.GetAnyObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
          }
          if (returnObject == null)
          {
            if (m_nodeBottomLeft != null)
            {
              returnObject = m_nodeBottomLeft.GetAnyObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
            }
            if (returnObject == null)
            {
              if (m_nodeBottomRight!=null)
              {
                returnObject = m_nodeBottomRight.GetAnyObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
              }
            }
          }
        }
      }
      return returnObject;
    }

    /// <summary>
    /// Resets the flag on every entry in this subtree, so the next enumeration can return every
    /// match again.
    /// </summary>
    public void ClearVisited()
    {
      if (m_nodeTopLeft!=null)
      {
        m_nodeTopLeft.ClearVisited();
      }
      if (m_nodeTopRight!=null)
      {
        m_nodeTopRight.ClearVisited();
      }
      if (m_nodeBottomLeft!=null)
      {
        m_nodeBottomLeft.ClearVisited();
      }
      if (m_nodeBottomRight!=null)
      {
        m_nodeBottomRight.ClearVisited();
      }

      if( m_listObjects!=null )
      {
        gtQuadTreeObject curr;
        curr = (gtQuadTreeObject)m_listObjects.First();
        if( curr!=null )
        {
          do 
          {
            curr.SetVisited(false);

            if( (curr != null) && (!Environment.HasShutdownStarted) )
            {
              if (curr.ReleaseObject() == 0)
              {
                if( curr != null )
                {
                  curr.Dispose();
                }
              }
            }

            curr=(gtQuadTreeObject)m_listObjects.Next();
          }
          while( curr!=null );
        }
      }
    }

    /// <summary>
    /// Empties the entry lists of this node and all descendants; child nodes stay allocated with
    /// their bounds unchanged.
    /// </summary>
    public void Clear()
    {
      if (m_nodeTopLeft != null)
      {
        m_nodeTopLeft.Clear();
      }
      if (m_nodeTopRight != null)
      {
        m_nodeTopRight.Clear();
      }
      if (m_nodeBottomLeft != null)
      {
        m_nodeBottomLeft.Clear();
      }
      if (m_nodeBottomRight != null)
      {
        m_nodeBottomRight.Clear();
      }
      if( m_listObjects != null )
      {
        m_listObjects.Clear();
      }
    }

    /// <summary>
    /// True when the object rectangle lies wholly within the node rectangle, edges included; each
    /// object coordinate is checked against both node bounds on its axis. Example: (10,10)-(50,50)
    /// is inside (0,0)-(50,50), but (10,10)-(51,50) is not.
    /// </summary>
    private bool m_inside(int childTopLeftX, int childTopLeftY, int childLowerRightX, int childLowerRightY, int objTopLeftX, int objTopLeftY, int objLowerRightX, int objLowerRightY)
    {
      bool returnValue = false;
      if( ( (childTopLeftX     <= objTopLeftX)     && (childLowerRightX >= objTopLeftX)     && (childTopLeftX     <= objLowerRightX) && (childLowerRightX >= objLowerRightX) ) &&
        ( (childTopLeftY     <= objTopLeftY)  && (childLowerRightY >= objTopLeftY)     && (childTopLeftY   <= objLowerRightY) && (childLowerRightY >= objLowerRightY) ) )
      {
        returnValue = true;
      }
      return returnValue;
    }

    private bool m_partitiallyInside(int childTopLeftX, int childTopLeftY, int childLowerRightX, int childLowerRightY, int objTopLeftX, int objTopLeftY, int objLowerRightX, int objLowerRightY)
    {
      bool returnValue = false;

      if( ( (childTopLeftX <= objTopLeftX)    && (childLowerRightX >= objTopLeftX) )      &&
        ( (childTopLeftY <= objTopLeftY) && (childLowerRightY >= objTopLeftY   ) ) )
      {
        returnValue = true;
      }
      else if( ( ( childTopLeftX <= objLowerRightX  ) && (childLowerRightX >=  objLowerRightX)) &&
        ( (childTopLeftY <= objTopLeftY  ) && (childLowerRightY >= objTopLeftY  ) ) )
      {
        returnValue = true;
      }
      else if( ( (childTopLeftX   <= objTopLeftX)     && (childLowerRightX >= objTopLeftX)     ) &&
        ( (childTopLeftY   <= objLowerRightY) && (childLowerRightY >= objLowerRightY) ) )
      {
        returnValue = true;
      }
      else if( ( ( childTopLeftX <= objLowerRightX  ) && (childLowerRightX >=  objLowerRightX)) &&
        ( (childTopLeftY   <= objLowerRightY) && (childLowerRightY >= objLowerRightY) ) )
      {
        returnValue = true;
      }
      return returnValue;
    }

    /// <summary>
    /// True when rectangle A lies wholly inside B, or when one of B's four edges touches A. An edge
    /// touches A when it passes right through A or when one of its endpoints, a corner of B, lies
    /// within A. Callers pass the query as A, so a query larger than a node or entry still matches
    /// through that rectangle's corners. Comparisons are inclusive, so rectangles sharing only a
    /// corner, such as (0,0)-(10,10) and (10,10)-(20,20), count as overlapping.
    /// </summary>
    private bool Overlapping(int xMinA, int yMinA, int xMaxA, int yMaxA, int xMinB, int yMinB, int xMaxB, int yMaxB)
    {
      bool retval = false;

      if((xMinB <= xMinA) && (xMaxB >= xMinA) && (xMinB <= xMaxA) && (xMaxB >= xMaxA)
        && (yMinB <= yMinA) && (yMaxB >= yMinA) && (yMinB <= yMaxA) && (yMaxB >= yMaxA))
      {
        retval = true;
      }
      // B's edges are passed as left, top, right and bottom, each with its smaller coordinate
      // first.
      if( retval==false ) retval = m_lineOverlap(xMinA, yMinA, xMaxA, yMaxA, xMinB, yMinB, xMinB, yMaxB);
      if( retval==false ) retval = m_lineOverlap(xMinA, yMinA, xMaxA, yMaxA, xMinB, yMinB, xMaxB, yMinB);
      if( retval==false ) retval = m_lineOverlap(xMinA, yMinA, xMaxA, yMaxA, xMaxB, yMinB, xMaxB, yMaxB);
      if( retval==false ) retval = m_lineOverlap(xMinA, yMinA, xMaxA, yMaxA, xMinB, yMaxB, xMaxB, yMaxB);

      return retval;
    }

    /// <summary>
    /// The first two tests catch an edge that crosses A from side to side with no endpoint inside
    /// it. That is a horizontal edge covering A's whole x range at a y within A, or a vertical edge
    /// covering A's whole y range at an x within A. The last two tests accept the edge when either
    /// endpoint lies in A.
    /// </summary>
    private bool m_lineOverlap(int xMinA, int yMinA, int xMaxA, int yMaxA, int xMinLine, int yMinLine, int xMaxLine, int yMaxLine)
    {
      bool returnValue = false;

      if((yMaxLine == yMinLine) && (xMinLine <= xMinA) && (xMaxLine >= xMaxA) &&
        (yMinLine >= yMinA) && (yMinLine <= yMaxA))
      {
        returnValue = true;
      }
      else
      {
        if((xMaxLine == xMinLine) && (yMinLine <= yMinA) && (yMaxLine >= yMaxA))
        {
          if( (xMinLine >= xMinA) && (xMinLine <= xMaxA) )
          {
            returnValue = true;
          }
        }
        if ((xMinA <= xMinLine) && (xMaxA >= xMinLine) && (yMinA <= yMinLine) && (yMaxA >= yMinLine))
        {
          returnValue = true;
        }
        if((xMinA <= xMaxLine) && (xMaxA >= xMaxLine) && (yMinA <= yMaxLine) && (yMaxA >= yMaxLine))
        {
          returnValue = true;
        }
      }
      return returnValue;
    }
  }

  /// <summary>
  /// Fixes the depth limit and root bounds at construction and forwards all work to the root node.
  /// </summary>
  internal class gtQuadTree : gtObject
  {
    /// <summary>
    /// Levels below the root that Add may descend; 0 keeps every object in the root's list.
    /// </summary>
    private int m_iDeapth;
    private gtQuadTreeNode m_nodeTop;

    public gtQuadTree(int deapth, int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      bool constructed=false;
      try
      {
        m_iDeapth = deapth;
        m_nodeTop = new gtQuadTreeNode(topLeftX, topLeftY, bottomRightX, bottomRightY);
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
    /// Returns false, storing nothing, when the rectangle is not wholly inside the root bounds.
    /// </summary>
    public bool Add(gtObject obj, int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      return m_nodeTop.Add(obj, m_iDeapth, topLeftX, topLeftY, bottomRightX, bottomRightY);
    }

    /// <summary>
    /// Starts an enumeration by clearing every visited flag and returning the first match. Calling
    /// GetNextObjectByCoordinates with the same rectangle then yields the rest one per call until
    /// it returns null. Each returned object has an added reference for the caller.
    /// </summary>
    public gtObject GetFirstObjectByCoordinates(int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      gtObject returnObject=null;
      if( m_nodeTop != null )
      {
        m_nodeTop.ClearVisited();
        returnObject=m_nodeTop.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
      }
      return returnObject;
    }

    /// <summary>
    /// Relies on the flags left by earlier calls, so entries returned by an earlier enumeration
    /// stay skipped until GetFirstObjectByCoordinates resets them.
    /// </summary>
    public gtObject GetNextObjectByCoordinates(int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      gtObject returnObject = null;
      if( m_nodeTop != null )
      {
        returnObject = m_nodeTop.GetNextObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
      }
      return returnObject;
    }


    /// <summary>
    /// Leaves an enumeration in progress undisturbed, since visited flags are not touched.
    /// </summary>
    public gtObject GetAnyObjectByCoordinates(int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      gtObject returnObject = null;
      if( m_nodeTop != null )
      {
        returnObject = m_nodeTop.GetAnyObjectByCoordinates(topLeftX, topLeftY, bottomRightX, bottomRightY);
      }
      return returnObject;
    }

    public void Clear()
    {
      if( m_nodeTop != null )
      {
        m_nodeTop.Clear();
      }
    }
  }

  /// <summary>
  /// One stored entry: the caller's object, with a reference added by the constructor, the
  /// rectangle it was added with, and the flag used by enumeration.
  /// </summary>
  internal class gtQuadTreeObject : gtObject
  {
    private int m_iTopLeftX;
    private int m_iTopLeftY;

    private int m_iBottomRightX;
    private int m_iBottomRightY;
    private gtObject m_object;
    /// <summary>
    /// Starts false; set when GetNextObjectByCoordinates returns this entry and cleared by
    /// ClearVisited.
    /// </summary>
    private bool m_bVisited;

    public gtQuadTreeObject(gtObject obj, int topLeftX, int topLeftY, int bottomRightX, int bottomRightY)
    {
      bool constructed=false;
      try
      {
        m_iTopLeftX = topLeftX;
        m_iTopLeftY = topLeftY;

        m_iBottomRightX = bottomRightX;
        m_iBottomRightY = bottomRightY;

        m_object = null;
        if( obj!=null )
        {
          obj.AddReference();
        }
        if( (m_object != null) && (!Environment.HasShutdownStarted) )
        {
          if (m_object.ReleaseObject() == 0)
          {
            if( m_object != null )
            {
              m_object.Dispose();
            }
          }
          m_object = null;
        }
        m_object = obj;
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

    public int GetTopleftX()
    {
      return m_iTopLeftX;
    }
    public int GetTopleftY()
    {
      return m_iTopLeftY;
    }

    public int GetBottomRightX()
    {
      return m_iBottomRightX;
    }
    public int GetBottomRightY()
    {
      return m_iBottomRightY;
    }

    public bool GetVisited()
    {
      return m_bVisited;
    }

    public void SetVisited(bool visited)
    {
      m_bVisited = visited;
    }

    /// <summary>
    /// The caller receives an added reference and must release it.
    /// </summary>
    public gtObject GetObject()
    {
      if( m_object != null )
      {
        m_object.AddReference();
      }
      return m_object;
    }
  }
}
