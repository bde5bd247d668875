// Stand-in for the AutoCAD .NET API (Autodesk.AutoCAD.*): a host program that is not rebuilt.
// Only the types and members that the parts call; the command line itself is stubs/cadhost.
using System;

namespace Autodesk.AutoCAD.Runtime
{
    public interface IExtensionApplication
    {
        void Initialize();
        void Terminate();
    }

    [AttributeUsage(AttributeTargets.Method)]
    public sealed class LispFunctionAttribute : Attribute
    {
        public LispFunctionAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }

    [AttributeUsage(AttributeTargets.Method)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }

    public enum LispDataType : short
    {
        Double = 5001,
        Int16 = 5003,
        Text = 5005
    }
}

namespace Autodesk.AutoCAD.DatabaseServices
{
    public struct TypedValue
    {
        public TypedValue(int typeCode, object value) { TypeCode = (short)typeCode; Value = value; }
        public short TypeCode { get; }
        public object Value { get; }
    }

    public sealed class ResultBuffer
    {
        private readonly TypedValue[] values;
        public ResultBuffer(params TypedValue[] values) { this.values = values ?? new TypedValue[0]; }
        public TypedValue[] AsArray() { return (TypedValue[])values.Clone(); }
    }
}

namespace Autodesk.AutoCAD.EditorInput
{
    public sealed class Editor
    {
        /// <summary>
        /// Writes to standard output and flushes, where AutoCAD shows the message on its command
        /// line.
        /// </summary>
        public void WriteMessage(string message) { Console.Out.Write(message); Console.Out.Flush(); }
    }
}

namespace Autodesk.AutoCAD.ApplicationServices
{
    public sealed class Document
    {
        public EditorInput.Editor Editor { get; } = new EditorInput.Editor();
    }

    public sealed class DocumentCollection
    {
        /// <summary>
        /// Always the same document here, whereas in AutoCAD it is null when no drawing is open.
        /// </summary>
        public Document MdiActiveDocument { get; } = new Document();
    }

    public static class Application
    {
        public static DocumentCollection DocumentManager { get; } = new DocumentCollection();
    }
}
