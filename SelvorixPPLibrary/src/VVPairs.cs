using System;
using System.Collections;

namespace Selvorix.PPLibrary
{
	/// <summary>
	/// A switch of the command line and its value.
	/// </summary>
	class VariableValuePair
	{
		public string Variable;
		public string Value;

		public VariableValuePair(string variable, string value)
		{
			Variable = variable;
			Value = value;
		}
	}

	/// <summary>
	/// The switches of the command line in the order given.
	/// </summary>
	class VVPairs : IEnumerable, IDisposable
	{
		ArrayList _pairs = new ArrayList();

		public void Add(string variable, string value)
		{
			_pairs.Add(new VariableValuePair(variable, value));
		}

		/// <summary>
		/// The first pair of that name, or null.
		/// </summary>
		public VariableValuePair this[string variable]
		{
			get
			{
				foreach (VariableValuePair p in _pairs)
					if (p.Variable == variable)
						return p;
				return null;
			}
		}

		public VariableValuePair this[int index]
		{
			get
			{
				return (VariableValuePair)_pairs[index];
			}
		}

		public IEnumerator GetEnumerator()
		{
			return _pairs.GetEnumerator();
		}

		public void Dispose()
		{
			_pairs.Clear();
		}
	}
}
