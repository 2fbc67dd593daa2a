/*
 * Keeps a path to a nested object and a stub that is built on demand from it. The stub is neither
 * serialized nor copied by Clone, so after either one IsStubValid is false until RecreateStub is
 * called with a parent.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;

namespace Xceed.Chart.Utilities
{
  [Serializable]
  [ClassInterface( ClassInterfaceType.AutoDual )]
  [EditorBrowsable( EditorBrowsableState.Never ) /* DevDoc: Only used internally */ ]
  public class NestedObjectHistoryStubHolder : ICloneable
  {
    public string[] m_NestedObjectPath;

    [field: NonSerialized]
    public NestedObjectHistoryStub m_Stub;


    public NestedObjectHistoryStubHolder()
    {
      m_NestedObjectPath = null;
      m_Stub = null;
    }


    public object Clone()
    {
      NestedObjectHistoryStubHolder newObject = new NestedObjectHistoryStubHolder();
      newObject.m_NestedObjectPath = ( m_NestedObjectPath == null ) ? null : (string[])m_NestedObjectPath.Clone();
      return newObject;
    }


    public bool IsNestedObjectPathValid
    {
      get
      {
        if( m_NestedObjectPath == null )
          return false;

        if( m_NestedObjectPath.Length == 0 )
          return false;

        return true;
      }
    }
    public bool IsStubValid
    { get { return( m_Stub != null ); } }

    public void RecreateStub( IRebindableParent parent )
    {
      // A stub is built only when the parent converts to History and the path is non-null and
      // non-empty. Otherwise any existing stub is dropped.
      if( parent.CanConvertTo( typeof( History ) ) && IsNestedObjectPathValid )
      {
        History history = (History)parent.ConvertTo( typeof( History ) );
        m_Stub = new NestedObjectHistoryStub( m_NestedObjectPath );
        // If the parent does not implement IHistoryTarget, this passes null as the target.
        m_Stub.BindToHistoryTarget( history, (parent as IHistoryTarget) );
      }
      else
        m_Stub = null;
    }
  }
}
