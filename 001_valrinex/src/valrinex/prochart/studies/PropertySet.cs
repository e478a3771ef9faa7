/*
 * Keeps a named, ordered list of parameter values paired by index with a list of names, so a
 * study's settings can be looked up by name or passed along as a plain array. Only AddParameter
 * appends, and it adds to both lists together to keep that pairing.
 */
using System;
using System.Collections;

namespace valrinex.prochart.studies
{
	public class PropertySet: System.ICloneable
	{
		/// <summary>
		/// parameters[i] is the value for parameterNames[i].
		/// </summary>
		public System.Collections.ArrayList parameters = new System.Collections.ArrayList();
		internal ArrayList parameterNames = new System.Collections.ArrayList();
		internal String name = "";

        /// <summary> method to add a Parameter to a propsum object
        ///
        /// </summary>
        /// <param name="name">the name of the parameter (must be unique)
        /// </param>
        /// <param name="obj">the value of the parameter (not much reason to make this generic)
        /// </param>
		public void  AddParameter(System.String name, System.Object obj)
		{
			// Names are not checked, so a repeated name is stored again and GetParameter only ever
			// finds its first entry.
			parameterNames.Add(name);
			parameters.Add(obj);
		}

        /// <summary> method to get the value of a parameter
        ///
        /// </summary>
        /// <param name="name">the name of the parameter to return the value of
        /// </param>
		public System.Object GetParameter(System.String name)
		{
			// Linear search by name; returns null both when the name is absent and when the stored
			// value is null.
			for (int i = 0; i < parameterNames.Count; i++)
			{
				if (parameterNames[i].Equals(name))
				{
					return parameters[i];
				}
			}
			return null;
		}

		public virtual System.Object Clone()
		{
			// The copy gets its own lists but holds the same value objects, so a change inside a
			// mutable value is seen by both sets while adding parameters to one is not.
			PropertySet copy = new PropertySet();
			copy.name = name;
			foreach (System.Object aParameter in parameters)
			{
				copy.parameters.Add(aParameter);
			}
			
			foreach(System.Object parameterName in parameterNames)
			{
				copy.parameterNames.Add((System.String) parameterName);
			}
			return copy;
		}

        /// <summary> method to get the parameters as an array of objects; useful for passing to a handler
        ///
        /// </summary>
		public System.Object[] GetProperties()
		{
			// Returns a fresh array, so replacing its elements does not alter the set.
			System.Object[] propertyObjects = new System.Object[parameters.Count];
			for (int i = 0; i < parameters.Count; i++)
			{
				propertyObjects[i] = parameters[i];
			}
			return propertyObjects;
		}

        /// <summary> method to get the parameter names as an array
        ///
        /// </summary>
		public System.String[] GetPropertyNames()
		{
			System.String[] pnames = new System.String[parameterNames.Count];
			for (int i = 0; i < parameterNames.Count; i++)
			{
				pnames[i] = (System.String) parameterNames[i];
			}
			return pnames;
		}

        /// <summary> get the name of the PropertySet
        ///
        /// </summary>
		public System.String GetName()
		{
			return name;
		}

        /// <summary> sets the name of the PropertySet
        ///
        /// </summary>
		public void  SetName(System.String s)
		{
			name = s;
		}
	}
}
