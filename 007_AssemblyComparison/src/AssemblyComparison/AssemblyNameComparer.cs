/*
 * Orders Assembly objects for sorting. Nulls come first, then assemblies are ordered by simple
 * name, by version, by whether a key pair is present, and finally by code base, where a null code
 * base ranks below a non-null one.
 */
using System;
using System.Collections;
using System.Reflection;
namespace AssemblyComparison
{
    sealed class AssemblyNameComparer : IComparer
	{
	public AssemblyNameComparer()
	{
	}
	public int Compare(object x, object y)
	{
		if (x == null)
		{
			return (y == null) ? 0 : -1;
		}
		if (y == null)
		{
			return 1;
		}
		// When both arguments are the same object, the result is equal without calling GetName.
		if (x == y)
		{
			return 0;
		}
		Assembly assembly = x as Assembly;
		Assembly assembly2 = y as Assembly;
		AssemblyName name = assembly.GetName();
		AssemblyName name2 = assembly2.GetName();
		int num = name.Name.CompareTo(name2.Name);
		if (num != 0)
		{
			return num;
		}
		num = name.Version.CompareTo(name2.Version);
		if (num != 0)
		{
			return num;
		}
		// A missing key pair sorts before a present one. When both key pairs are present, they are
		// not compared against each other.
		if (name.KeyPair == null && name2.KeyPair != null)
		{
			return -1;
		}
		if (name.KeyPair != null && name2.KeyPair == null)
		{
			return 1;
		}
		string text = name.CodeBase;
		string text2 = name2.CodeBase;
		if (text == null)
		{
			return (text2 == null) ? 0 : -1;
		}
		if (text2 == null)
		{
			return 1;
		}
		return text.CompareTo(text2);
	}
    }
}
