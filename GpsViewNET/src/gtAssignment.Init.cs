#region Using directives

using System;

#endregion

namespace GpsViewNET {

internal partial class gtAssignment {
	///////////////////////////////////////////////////////////////////////////
	/// <borland:description> Keeps the callback and the default parameter, each
	///   with a reference, and the pipeline (-1 for none). </borland:description>
	///////////////////////////////////////////////////////////////////////////
	private void m_init( gtObject callback, gtObject defaultParameter, int pipeline ) {
		if( callback != null ) callback.AddReference();
		if( defaultParameter != null ) defaultParameter.AddReference();
		m_pCallback = callback;
		m_pDefaultParameter = defaultParameter;
		m_pCompletionEvent = new gtEvent();
		m_nPipeline = pipeline;
		m_bCanceled = false;
	} //m_init()
} //class gtAssignment

}
