/*
 * Signals a failed topology node lookup, with a message naming the missing id or describing the
 * search.
 */
using System;

namespace EltaVex.Generics.Graph.Specialized.Topology
{
    public class TopoNodeNotFoundException : Exception
    {
        public TopoNodeNotFoundException(int id) : base (String.Format("Node with id {0} not found", id)) { }
        public TopoNodeNotFoundException(string message) : base (message) { }
    }
}
