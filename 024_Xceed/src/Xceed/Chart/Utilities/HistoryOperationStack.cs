/*
 * ArrayList used as a stack whose top is the last element: Push appends, Pop and Peek read the
 * last index, and TrimToLimit removes from index 0, the oldest entry. Plain enumeration therefore
 * runs from oldest to newest.
 */
using System;
using System.Collections;

namespace Xceed.Chart.Utilities
{

  public class HistoryOperationStack : System.Collections.ArrayList
  {
	internal HistoryOperationStack()
	{
	}


    #region GetOperationDescription()
    /// <summary>
    /// Returns the description for a specific operation in the HistoryOperationStack
    /// </summary>
    public string GetOperationDescription( int index )
    {
      if( index < 0|| index >= Count )
      {
        throw new ArgumentException( "Parameter out of range", "index" );
      }

      HistoryEntryBase operation = (HistoryEntryBase) this[ index ];

      return operation.GetDescription();
    }
    #endregion GetOperationDescription()


    #region IsEmpty()

    internal bool IsEmpty()
    {
      return ( Count == 0 );
    }

    #endregion IsEmpty()


    #region Peek()

    internal HistoryEntryBase Peek()
    {
      return ( (HistoryEntryBase) this[ Count - 1] );
    }

    #endregion Peek()


    #region Push()

    internal void Push( HistoryEntryBase o )
    {
      this.Add( o );
    }

    #endregion Push()


    #region Pop()

    /// <summary>
    /// Callers check IsEmpty first. On an empty list, Count - 1 is -1 and the ArrayList indexer
    /// throws ArgumentOutOfRangeException.
    /// </summary>
    internal HistoryEntryBase Pop()
    {
      HistoryEntryBase lastOperation = (HistoryEntryBase) this[ Count - 1 ];
      RemoveAt( Count - 1 );

      return lastOperation;
    }

    #endregion Pop()


    #region TrimToLimit()

    /// <summary>
    /// Example: with 105 entries and a limit of 100, five RemoveAt(0) calls drop the five oldest
    /// entries.
    /// </summary>
    internal void TrimToLimit( int iLimit )
    {
      if( iLimit >= this.Count )
        return;
      
      int iNumItemsToRemove = Count - iLimit;

      for( int i = 0; i < iNumItemsToRemove; i++ )
      {
        RemoveAt( 0 );
      }

    }
    #endregion TrimToLimit()
  }
}
