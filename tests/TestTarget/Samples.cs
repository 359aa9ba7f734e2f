/*
 * Sample types compiled into TestTarget.dll for the tests. They span public, internal, private,
 * protected and static members, fields, properties, by-ref parameters, generics, an enum, abstract
 * and static classes, and a struct.
 */
using System;
using System.Collections.Generic;

namespace Sample.Math
{
    public class Calculator
    {
        public int Total;
        private int _calls;
        /// <summary>
        /// Raised by both public constructors but not by the internal one.
        /// </summary>
        internal static int Created;

        public Calculator() { Created++; }
        public Calculator(int start) { Total = start; Created++; }
        internal Calculator(string hidden) { }

        /// <summary>
        /// b is parsed as an int, so a non-numeric string throws FormatException. From Total 5,
        /// Add(2, "3") returns 10.
        /// </summary>
        public int Add(int a, string b) { _calls++; Total += a + int.Parse(b); return Total; }
        public static int Twice(int x) { return x * 2; }
        /// <summary>
        /// Total becomes the quotient and remainder gets a % b. A b of zero throws
        /// DivideByZeroException.
        /// </summary>
        public void Divide(int a, int b, out int remainder) { remainder = a % b; Total = a / b; }
        public List<string> Words(string text) { return new List<string>(text.Split(' ')); }
        public void Reset() { Total = 0; }
        public int Calls { get { return _calls; } }
        internal void Hidden() { }
        private static void Secret() { }
        protected int Guarded() { return 0; }
        public T Echo<T>(T value) { return value; }
        public Calculator Merge(Calculator other) { Total += other.Total; return this; }
        public static DateTime Later(DateTime day, decimal days) { return day.AddDays((double)days); }
    }

    [Flags]
    public enum Options { None = 0, Fast = 1, Safe = 2, Loud = 4 }

    public static class Helpers
    {
        /// <summary>
        /// Only the Loud bit matters: Fast | Loud (5) uppercases the text and Fast | Safe (3) does
        /// not.
        /// </summary>
        public static string Shout(string text, Options options) { return (options & Options.Loud) != 0 ? text.ToUpper() : text; }
    }

    public abstract class Shape : IComparable
    {
        public abstract double Area();
        /// <summary>
        /// Orders shapes by area. An argument that is not a Shape throws InvalidCastException.
        /// </summary>
        public int CompareTo(object other) { return Area().CompareTo(((Shape)other).Area()); }
    }

    public class Box<T>
    {
        public T Content;
        public Box(T content) { Content = content; }
        public T Open() { return Content; }
        public U Label<U>(T content, U label) { return label; }
    }

    internal class Internals { }

    public class Holder
    {
        public Calculator Calc { get; set; }
        public List<Calculator> Items { get; set; }
        public string Note { get; set; }
    }

    public struct Pair
    {
        public int Left;
        private int _right;
        public Pair(int left, int right) { Left = left; _right = right; }
        public int Right { get { return _right; } }
    }
}

namespace Sample.Text
{
    public class Joiner
    {
        public string Join(string[] parts, string separator) { return string.Join(separator, parts); }
        public Dictionary<string, int> Count(string text)
        {
            Dictionary<string, int> d = new Dictionary<string, int>();
            // Counts words split on single spaces, so "a b a" gives a=2 and b=1. Doubled spaces
            // yield an empty-string key.
            foreach (string w in text.Split(' ')) d[w] = d.ContainsKey(w) ? d[w] + 1 : 1;
            return d;
        }
        /// <summary>
        /// Returns the keys of a fresh count, so each distinct word appears once.
        /// </summary>
        public Dictionary<string, int>.KeyCollection Words(string text) { return Count(text).Keys; }
    }

    public class Failure : ApplicationException { }
}
