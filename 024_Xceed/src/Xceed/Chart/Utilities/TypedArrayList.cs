/*
 * An ArrayList that records an element type and an optional name, and adds helpers that act on the
 * stored values. Add checks each new item against the element type; AddRange, SetRange and the
 * indexer pass straight to the base list. The search, sort, exponent and min/max helpers first
 * require the element type to equal int, double or float exactly, and throw otherwise. Clone
 * builds an empty list with the same type and name, then CloneContent refills it through Add. The
 * shift helpers overwrite neighbouring slots in place, so Count never changes.
 */
using System;
using System.Collections;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Reflection;

namespace Xceed.Chart.Utilities
{
	[Serializable(), System.Runtime.InteropServices.ClassInterfaceAttribute( System.Runtime.InteropServices.ClassInterfaceType.AutoDual), Editor(typeof(TypedArrayListEditor), typeof(UITypeEditor))  ]
	public class TypedArrayList : ArrayList
	{
		/// <summary>
		/// The helpers compare this with == against one exact type, while Add uses
		/// IsInstanceOfType, which also accepts derived types.
		/// </summary>
		internal System.Type ElementType = null;
		internal string     Name = null;
		[MethodImpl(MethodImplOptions.NoInlining)] public TypedArrayList(System.Type type)
		{
			ElementType = type;
		}

		[MethodImpl(MethodImplOptions.NoInlining)] public TypedArrayList(string name, System.Type type)
		{
			ElementType = type;
			Name = name;
		}


		#region Overrides of child object

		public override object this[int index] 
		{
			[MethodImpl(MethodImplOptions.NoInlining)] get { return base [index]; }
			[MethodImpl(MethodImplOptions.NoInlining)] set { base [index] = value; }
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public override object Clone()
		{
	
			TypedArrayList arr  = new TypedArrayList(Name, ElementType) ;		
			arr.ElementType = ElementType;
			if (Name != null)
				arr.Name = (string)Name.Clone();
			CloneContent(arr);
			return arr;
		}
     
		/// <summary>
		/// IsInstanceOfType is false for null, so null is rejected. For example, a list made with
		/// typeof(double) rejects a boxed int 1 but accepts 1.0.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)] public override int Add(object value)
		{
			if (!ElementType.IsInstanceOfType(value))
			{
				throw new Exception("Cannot add different type of object to this list");
			}
			return base.Add(value);
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public override void AddRange(System.Collections.ICollection c)
		{
			base.AddRange(c);
		}

		[MethodImpl(MethodImplOptions.NoInlining)] public override void SetRange(int index, System.Collections.ICollection c)
		{

			base.SetRange(index, c);
		}
     
		#endregion
		#region special methods
		/// <summary>
		/// Linear scan that returns the first index whose unboxed value equals nSearchFor, or -1 if
		/// none matches or the list is empty.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)] public  int FindInt(int nSearchFor)
		{
			if (ElementType != typeof(int))
			{
				throw new Exception("This array is not defined as int type. You cannot call this method on this array");
			}
			for(int i=0;i<Count; i++)
			{
				if ((int)this[i] == nSearchFor)
				{
					return i;
				}
			}
			return -1;
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public void SortAscendingDbl()
		{
			if (ElementType != typeof(double))
			{
				throw new Exception("This array is not defined as double type. You cannot call this method on this array");
			}
			// Bubble sort. The flag starts true only to enter the loop, and passes repeat until
			// one makes no swap. For example, [3,1,2] becomes [1,2,3] on the first pass, and the
			// second pass ends the sort. Strict > leaves equal values in their order.
			for(bool bSortIsDone = true; bSortIsDone == true; )
			{
				bSortIsDone = false;
				for(int i=0;i<Count - 1; i++)
				{
					if ((double)this[i] > (double)this[i+1])
					{
						object temp = this[i];
						this[i] = this[i+1];
						this[i+1] = temp;
						bSortIsDone = true;
					}
				}
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public void SortAscendingFlt()
		{
			if (ElementType != typeof(float))
			{
				throw new Exception("This array is not defined as float type. You cannot call this method on this array");
			}
			bool bSortIsDone = true;
			while(bSortIsDone)
			{
				bSortIsDone = false;
				for(int i=0;i<Count - 1; i++)
				{
					if ((float)this[i] > (float)this[i+1])
					{
						object temp = this[i];
						this[i] = this[i+1];
						this[i+1] = temp;
						bSortIsDone = true;
					}
				}
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public void ConvertToExponentDbl(float fBase)
		{
			if (ElementType != typeof(double))
			{
				throw new Exception("This array is not defined as double type. You cannot call this method on this array");
			}
			for(int i=0;i<Count; i++)
			{
				// Replaces each value v with fBase raised to v, with fBase widened to double. For
				// example, base 10 turns 2.0 into 100.0.
				this[i] = Math.Pow(fBase, (double)this[i]);						
			}
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public double GetMinValueDbl()
		{
			if (ElementType != typeof(double))
			{
				throw new Exception("This array is not defined as double type. You cannot call this method on this array");
			}
			double dMinVal = 0.0;
			double dNewVal;
			// The first element seeds the minimum, so [4,-1,7] gives -1. An empty list skips the
			// loop and returns 0.0.
			for (int i = 0, bFirst = 1; i < Count; i++)
			{
				dNewVal = (double)this[i];
				if(bFirst == 1)
				{
					dMinVal = dNewVal;
					bFirst = 0;
				}
				else
				{
					if(dNewVal < dMinVal)
					{
						dMinVal = dNewVal;
					}
				}
			}
			return dMinVal;
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public double GetMaxValueDbl()
		{
			if (ElementType != typeof(double))
			{
				throw new Exception("This array is not defined as double type. You cannot call this method on this array");
			}
			double dMaxVal = 0.0;
			double dNewVal;
			// As in GetMinValueDbl, the first element seeds the maximum, and an empty list returns
			// 0.0.
			for (int i = 0, bFirst = 1; i < Count; i++)
			{
				dNewVal = (double)this[i];
				if(bFirst == 1)
				{
					dMaxVal = dNewVal;
					bFirst = 0;
				}
				else
				{
					if(dNewVal > dMaxVal)
					{
						dMaxVal = dNewVal;
					}
				}
			}
			return dMaxVal;
		}
		[MethodImpl(MethodImplOptions.NoInlining)] public int GetObjectIndex(object obj)
		{
			for (int i = 0; i < Count; i++)
			{
				// == on object compares references, not Equals, so two separately boxed equal
				// numbers do not match.
				if (obj == this[i])
				{
					return i;
				}
			}
			return -1;
		}

		[MethodImpl(MethodImplOptions.NoInlining)] public void TransposeObjects(int index1, int index2)
		{
			if (index1 < 0 || index1 >= Count)
			{
				throw new Exception("Index out of range");
			}
			if (index2 < 0 || index2 >= Count)
			{
				throw new Exception("Index out of range");
			}
			object tempobj = this[index1];
			this[index1] = this[index2];
			this[index2] = tempobj;
		}

		/// <summary>
		/// Copies each item in [startIndex, startIndex+itemCount) one slot left, which overwrites
		/// startIndex-1. The last source slot keeps its old value. For example, with Count 5,
		/// startIndex 2 and itemCount 2, items 2 and 3 move to 1 and 2, and slot 3 is unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)] public void LeftShiftItems(int startIndex, int itemCount)
		{
			if (Count <= 1)
			{
				throw new Exception("Number of elements in the container must be at least 2");
			}
			if (startIndex < 1)
			{
				throw new System.ArgumentException("(1) startIndex (" + startIndex + ") must be >= 1; (2) startIndex - 1 (" + System.Convert.ToString(startIndex - 1) + ") must be within [0," + (base.Count - 1) + "]", "startIndex");
			}
			if (startIndex + itemCount > Count)
			{
				throw new System.ArgumentException("startIndex + itemCount (" + (startIndex + itemCount) + ") must be in [0, " + Count + "], because the underlying container Count is " + Count, "itemCount");
			}
			for (int index = startIndex; index < startIndex + itemCount; index++)
			{
				this[index - 1] = this[index];
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)] public void RightShiftItems(int startIndex, int itemCount)
		{
			if (Count <= 1)
			{
				throw new Exception("Number of elements in the container must be at least 2");
			}
			if (startIndex > Count - 2)
			{
				throw new System.ArgumentException("(1) startIndex (" + startIndex + ") must be <= " + System.Convert.ToString(Count - 2) + "; (2) startIndex + 1 (" + System.Convert.ToString(startIndex + 1) + ") must be within [0 , " + (base.Count - 1) + "]", "startIndex");
			}
			if (startIndex + itemCount >= Count)
			{
				throw new System.ArgumentException("startIndex + itemCount (" + (startIndex + itemCount) + ") must be in [0, " + (Count - 1) + "], because the underlying container Count (which is " + Count + ") must be also included to work (it is also shifted initially)", "itemCount");
			}
			// Runs from high index to low so each item is read before its slot is overwritten. For
			// example, with Count 5, startIndex 1 and itemCount 2, item 2 goes to 3 and then item
			// 1 goes to 2, while slot 1 keeps its value. The check above keeps index+1 below
			// Count.
			for (int index = startIndex + itemCount - 1; index >= startIndex; index--)
			{
				this[index + 1] = this[index];
			}
		}

		/// <summary>
		/// Items are added through arr.Add, so each must pass arr's type check. ICloneable items
		/// are copied by their own Clone; all others are shared by reference with the source list.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)] protected void CloneContent(TypedArrayList arr)
		{
			int index = 0;
			object newObj = null;
			for (int maxCount = base.Count; index < maxCount; index++)
			{
				newObj = this[index];
				if (newObj is System.ICloneable)
				{
					System.ICloneable clonableObj = (System.ICloneable)newObj;
					arr.Add(clonableObj.Clone());
				} 
				else
				{
					arr.Add(newObj);
				}
			}
		}



		#endregion special methods

	}


}
