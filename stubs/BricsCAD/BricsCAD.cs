// Stand-in for the BricsCAD .NET API (Teigha.*, Bricscad.*): a host program that is not rebuilt.
// Only the types and members that the parts call; the command line itself is stubs/cadhost.
using System;

namespace Teigha.Runtime
{
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class CommandMethodAttribute : Attribute
    {
        public CommandMethodAttribute(string globalName) { GlobalName = globalName; }
        public string GlobalName { get; }
    }
}
