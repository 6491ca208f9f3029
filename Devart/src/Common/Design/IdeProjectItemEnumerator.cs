/*
 * A forward-only enumerator over an IIdeProjectItemCollection by index, starting before the first
 * item; for a Count of 2, MoveNext returns true, true, then false.
 */
using System;
using System.Collections;

namespace Devart.Common.Design {

	public class IdeProjectItemEnumerator : IEnumerator {
	
		#region Fields

		private readonly IIdeProjectItemCollection projectItems;
		private int position = -1;

		#endregion

		#region Constructors

		public IdeProjectItemEnumerator(IIdeProjectItemCollection items) {
			this.projectItems = items;
		}

		#endregion

		#region IEnumerator Members

		/// <summary>
		/// The collections' indexers throw IndexOutOfRangeException when out of range, so reading
		/// Current before MoveNext or past the end gives InvalidOperationException.
		/// </summary>
		public object Current {
			get {
				try {
					return projectItems[position];
				}
				catch(IndexOutOfRangeException) {
					throw new InvalidOperationException();
				}
			}
		}

		public bool MoveNext() {
			return ++position < projectItems.Count;
		}

		public void Reset() {
			position = -1;
		}

		#endregion

	}
}
