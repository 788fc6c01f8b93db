// Plain stand-in for the CAD host (AutoCAD): not rebuilt. The .NET API pieces EdPt20 uses:
// the LispFunction attribute and the ResultBuffer of TypedValues that the host's LISP hands in.
using System;
using System.Collections.Generic;

namespace Autodesk.AutoCAD.Runtime
{
    [AttributeUsage(AttributeTargets.Method)]
    public class LispFunctionAttribute : Attribute
    {
        public LispFunctionAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; private set; }
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public struct TypedValue
    {
        public TypedValue(short typeCode, object value) { TypeCode = typeCode; Value = value; }
        public short TypeCode { get; private set; }
        public object Value { get; private set; }
    }

    public class ResultBuffer
    {
        private readonly List<TypedValue> values = new List<TypedValue>();
        public ResultBuffer(params TypedValue[] values) { this.values.AddRange(values); }
        public TypedValue[] AsArray() { return values.ToArray(); }
        public static bool operator ==(ResultBuffer a, ResultBuffer b) { return ReferenceEquals(a, b); }
        public static bool operator !=(ResultBuffer a, ResultBuffer b) { return !ReferenceEquals(a, b); }
        public override bool Equals(object obj) { return ReferenceEquals(this, obj); }
        public override int GetHashCode() { return base.GetHashCode(); }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    /// <summary>The host's .NET application object; EdPt20 only imports it under an alias.</summary>
    public static class Application { }
}
