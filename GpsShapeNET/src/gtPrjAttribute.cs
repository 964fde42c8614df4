/*
 * Holds one projection element attribute: either a reference-counted string (type 1) or a number
 * (type 2), together with the number of decimals to print it with. gtPrjElement.WriteTree reads
 * the type to choose between quoting and fixed-point formatting. It also releases the string
 * reference that GetStrAttribute adds.
 */
using System;
using GpsToolsNET;

namespace GpsShapeNET
{
	#region gtPrjAttribute class

	class gtPrjAttribute : gtObject
	{
	#region members
		private gtString m_strAttribute;
		private double m_dNumberAttribute;
		private int m_iDecimals;
		/// <summary>
		/// Stays 0 until a setter runs, then the last setter wins; WriteTree treats anything but 2
		/// as a string and writes a null one as "".
		/// </summary>
		private int m_attributeType;
	#endregion // members

	#region constructors
		public gtPrjAttribute()
		{
			bool obj_created = false;
			try
			{
				m_strAttribute = null;
				m_attributeType = 0;
				m_iDecimals = 0;
				m_dNumberAttribute = 0.0;
				obj_created = true;			
			}
			finally
			{
				// obj_created stays false only if an assignment throws, and then the partly built
				// object is disposed.
				if (!obj_created) Dispose();
			}
		}
	#endregion // constructors

	#region methods

		#region set methods

		public void SetStrAttribute(gtString atribute)
		{
			// The new reference is taken before the old one is released, so passing the string
			// already held cannot drop its count to zero and dispose it before it is stored.
			if (atribute != null) atribute.AddReference();
			if(m_strAttribute != null && !System.Environment.HasShutdownStarted)
			{
				if(m_strAttribute.ReleaseObject() == 0)
					if(m_strAttribute != null) m_strAttribute.Dispose();
				m_strAttribute = null;
			}
			m_strAttribute = atribute;
			m_attributeType = 1;
		}

		public void SetNumberAttribute(double attribute)
		{
			// this function stores the inputed double with all decimals
			// - attribute containing all available decimals really

			int num_non_decimal_ciphers = 0;
			int iBound = 1;
			bool zeroPassed = false;

			m_attributeType = 2;
			m_dNumberAttribute = attribute;

			// Counts integer digits plus one extra on the first pass: 123.4 passes bounds 1, 10
			// and 100, giving 4 and so 11 decimals, while any magnitude of 1 or less gives 15.
			while( ((((attribute>0) ? attribute : -attribute)) > iBound)
				   && (num_non_decimal_ciphers <= 15))
			{
				if(!zeroPassed) {
					num_non_decimal_ciphers++;
					zeroPassed = true;
				}
				num_non_decimal_ciphers++;
				iBound *= 10;
			}

			// m_iDecimals is set to the maximal allowed nr of decimals
			m_iDecimals = 15 - num_non_decimal_ciphers;
		}
		
		#endregion // set methods

		#region get methods
		public gtString GetStrAttribute()
		{
			gtString retStr = m_strAttribute;
			// The caller gets its own reference and must release it, as WriteTree does.
			if (retStr != null) retStr.AddReference();
			return m_strAttribute;
		}

		public double GetNumberAttribute()
		{
			return m_dNumberAttribute;
		}

		public int GetAttributeType()
		{
			return m_attributeType;
		}

		public int GetDecimals()
		{
			return m_iDecimals;
		}

		#endregion // get methods

		#region unused methods

		/// <summary>
		/// <para> Defines how many digits are displayed after the decimal point.</para>
		/// </summary>
		/// <param name="decimals">Number of decimals.</param>
		public void SetDecimals(int decimals)
		{
			// This replaces the value SetNumberAttribute computed, so it only sticks if called
			// after it.
			m_iDecimals = decimals;
		}
		#endregion // unused methods
	#endregion // methods
	}

	#endregion // gtPrjAttribute class
}
