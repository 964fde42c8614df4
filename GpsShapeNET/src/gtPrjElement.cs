using System;
using GpsToolsNET;

namespace GpsShapeNET
{
	class gtPrjElement : gtObject
	{
	#region members
			/// <summary>
			/// The children and attribute lists are created lazily, so a null list means the
			/// element has none.
			/// </summary>
			private gtLinkedList m_llChildren;
			private gtString m_strElementName;
			private gtLinkedList m_llAttributes;
			/// <summary>
			/// The visited flag lets GetNextElementByName skip matches that have already been
			/// returned. ClearVisited resets it for the whole subtree.
			/// </summary>
			private bool m_bVisited;
	#endregion // members

	#region constructors
		public gtPrjElement()
		{
			bool obj_created = false;
			try
			{
				m_llChildren = null;
				m_strElementName = null;
				m_llAttributes = null;
				obj_created = true;
			}
			finally
			{
				if (!obj_created) Dispose();
			}
		}
	#endregion // constructors

		#region methods
	#region Close
		override public void Close()
		{
			if (m_err_num!=0) m_clear_err0();
		}
	#endregion // Close

	#region children methods
		/// AddChildElement method
		/// <summary>
		/// <para> Adds a child element. </para>
		/// </summary>
		/// <param name="element">The child element to be added.</param>
		public void AddChildElement(gtPrjElement element)
		{
			if (m_llChildren == null) 
				m_llChildren = new gtLinkedList();

			// Inserting at index -1 appends to the end, which keeps the children in insertion
			// order.
			m_llChildren.Insert(element, -1, false);
		}

		/// GetChildCount method
		/// <summary>
		/// <para> Get the number of child elements. </para>
		/// </summary>
		public int GetChildCount()
		{
			int count = 0;

			if(m_llChildren != null) count = m_llChildren.Count();
			return count;
		} 
		#endregion // children methods

	#region element name methods

		/// GetElementName method
		/// <summary>
		/// <para> Get the element name. </para>
		/// </summary>
		public gtString GetElementName() 
		{
			// The caller receives an extra reference and must release it.
			gtString retStr = m_strElementName;
			if (retStr != null) retStr.AddReference();
			return m_strElementName;
		}

		public void SetElementName(gtString name)
		{
			// The new name is referenced before the old one is released, so setting the same name
			// again does not free it.
			if (name != null) name.AddReference();
			if(m_strElementName != null && !System.Environment.HasShutdownStarted)
			{
				if(m_strElementName.ReleaseObject() == 0)
					if(m_strElementName != null) m_strElementName.Dispose();
				m_strElementName = null;
			}
			m_strElementName = name;
		}
	#endregion // element name methods

	#region element attribute methods
		/// AddAttribute method
		/// <summary>
		/// <para> Adds an element attribute . </para>
		/// </summary>
		/// <param name="attribute">The attribute to be added.</param>
		public void AddAttribute(gtPrjAttribute attribute)
		{
			if (m_llAttributes == null) 
				m_llAttributes = new gtLinkedList();
			
			m_llAttributes.Insert(attribute, -1, false);
		}

		/// GetAttributeCount method
		/// <summary>
		/// <para> Get number of attributes. </para>
		/// </summary>
		public int GetAttributeCount() 
		{
			int count = 0;
			gtLinkedList tmp = m_llAttributes;
			if(tmp != null) count = tmp.Count();
			return count;
		}
		/// GetAttribute method
		/// <summary>
		/// <para> Get the attribute at the 0-based index, with an added reference, or null. </para>
		/// </summary>
		public gtPrjAttribute GetAttribute(int index)
		{
			return m_llAttributes != null ? (gtPrjAttribute)m_llAttributes.GetByIndex(index + 1) : null;
		}
	#endregion // element attribute methods

	#region write methods
		/// WriteTree method
		/// <summary>
		/// <para> Writes the element as NAME[attributes,children], strings quoted and numbers with
		/// their decimals; an element without a name writes only its children. </para>
		/// </summary>
		/// <param name="file">The projection file written to.</param>
		public void WriteTree(gtPrjFile file)
		{
			if (m_err_num!=0) m_clear_err0();
			System.Text.StringBuilder text = new System.Text.StringBuilder();
			if (m_strElementName != null)
				text.Append(m_strElementName.NETGetString()).Append('[');
			for (int i=0; i<GetAttributeCount(); i++)
			{
				gtPrjAttribute attribute = GetAttribute(i);
				if (i > 0) text.Append(',');
				if (attribute.GetAttributeType() == 2)
				{
					string number = attribute.GetNumberAttribute().ToString("F" + attribute.GetDecimals(), System.Globalization.CultureInfo.InvariantCulture);
					if (number.Contains(".")) number = number.TrimEnd('0');
					text.Append(number.EndsWith(".") ? number + "0" : number);
				}
				else
				{
					gtString str = attribute.GetStrAttribute();
					text.Append('"').Append(str != null ? str.NETGetString() : "").Append('"');
					str?.ReleaseObject();
				}
				attribute.ReleaseObject();
			}
			gtString head = new gtString(text.ToString());
			file.Write(head);
			for (int i=1; i<=GetChildCount(); i++)
			{
				gtPrjElement child = (gtPrjElement)m_llChildren.GetByIndex(i);
				if (m_strElementName != null && (i > 1 || GetAttributeCount() > 0)) file.Write(new gtString(","));
				child.WriteTree(file);
				m_copy_err(child);
				child.ReleaseObject();
			}
			if (m_strElementName != null) file.Write(new gtString("]"));
			m_copy_err(file);
		}
	#endregion // write methods

	#region tree search methods

		/// GetFirstElementByName method
		/// <summary>
		/// <para> Return the first element with the specified name. </para>
		/// </summary>
		/// <param name="elementName">The requested name.</param>
		/// <param name="depth">How many steps it should search down the tree.</param>
		public gtPrjElement GetFirstElementByName(gtString elementName, int depth)
		{
			// Clears all visited flags first, so this always restarts the search. Calling
			// GetNextElementByName afterwards continues past the matches already marked.
			ClearVisited();
			return m_getFirstElementByName(elementName, depth);
		}

		/// m_getFirstElementByName method
		/// <summary>
		/// <para> The actual recursive implementation of the above method.</para>
		/// </summary>
		/// <param name="elementName">The requested name.</param>
		/// <param name="depth">How many steps it should search down the tree.</param>
		gtPrjElement m_getFirstElementByName(gtString elementName, int depth)
		{
			const bool true_01 = true;
			m_bVisited = true;
			gtPrjElement retElement = null;

			if ((depth > 0) || (depth <= -1))
			{
				if ((m_strElementName != null) && (m_strElementName.Compare(elementName) == true_01))
				{
					// The returned element carries an added reference that the caller must
					// release.
					if (this != null) AddReference();
					if (retElement != null && !System.Environment.HasShutdownStarted && retElement.ReleaseObject() == 0) { GC.SuppressFinalize(retElement); retElement.Dispose(); }
					retElement = this;
				}
				else
				{
					gtPrjElement nextElement = null;
					if (m_llChildren != null)
						for(int i=1; i<=m_llChildren.Count(); i++)
						{
							gtPrjElement tmp = (gtPrjElement)m_llChildren.GetByIndex(i);
							if(tmp != null)
							{
								nextElement = tmp.m_getFirstElementByName(elementName, depth-1);
								if(!System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) { GC.SuppressFinalize(tmp); tmp.Dispose(); }
							}
							if(nextElement != null) break;
						}
					retElement = nextElement;
				}
			} // end if depth >0
			return retElement; // here is object already with reference count > 0
		}

		/// GetNextElementByName method
		/// <summary>
		/// <para> Return the next element with the specified name. </para>
		/// </summary>
		/// <param name="elementName">The requested name.</param>
		/// <param name="depth">How many steps it should search down the tree.</param>
		public gtPrjElement GetNextElementByName(gtString elementName, int depth)
		{
			const bool true_02 = true;
			gtPrjElement retElement = null;

			if ((depth > 0) || (depth <= -1))
			{
				if ((m_strElementName != null) && ((m_strElementName.Compare(elementName) == true_02)) 
					&& (m_bVisited == false))
				{
					if (this != null) AddReference();
					if (retElement != null && !System.Environment.HasShutdownStarted && retElement.ReleaseObject() == 0) { GC.SuppressFinalize(retElement); retElement.Dispose(); }
					retElement = this;
					m_bVisited = true;
				}
				else
				{
					gtPrjElement nextElement = null;
					if (m_llChildren != null)
						for(int i=1; i<=m_llChildren.Count(); i++)
						{
							gtPrjElement tmp = (gtPrjElement)m_llChildren.GetByIndex(i);
							if (tmp != null)
							{
								nextElement = tmp.GetNextElementByName(elementName, depth-1);
								if(!System.Environment.HasShutdownStarted && tmp.ReleaseObject() == 0) { GC.SuppressFinalize(tmp); tmp.Dispose(); }
							}
							if (nextElement != null)
								break;
						}
						retElement = nextElement;
				}
			} // end if depth>0
			return retElement; // here is object already with reference count > 0
		}

		/// ClearVisited method
		/// <summary>
		/// <para> Clears the visited flag. </para>
		/// </summary>
		public void ClearVisited()
		{
			m_bVisited = false;

			gtPrjElement tmpNext;
			if(m_llChildren != null)
				for (int iIndex=1; iIndex<=m_llChildren.Count(); iIndex++)
				{
					tmpNext = (gtPrjElement)m_llChildren.GetByIndex(iIndex);
					// The child is used before its null check, so every child in the list must be
					// non-null.
					tmpNext.ClearVisited();
					if(tmpNext != null && !System.Environment.HasShutdownStarted && tmpNext.ReleaseObject() == 0) { GC.SuppressFinalize(tmpNext); tmpNext.Dispose(); }
				}
		}
	#endregion // tree search methods
		#endregion // methods
	}
}
