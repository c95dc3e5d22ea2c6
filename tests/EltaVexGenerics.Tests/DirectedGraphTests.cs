/*
 * Tests DirectedGraph on one small four-unit graph. The first test checks its roots, its leaves
 * and the paths from the root down to each leaf. The second checks that GetSubGraph keeps a node
 * and everything below it, even when the edges are listed from the bottom up.
 */
using System.Linq;
using EltaVex.Generics.Graph;
using EltaVex.Generics.Graph.Interfaces;
using Xunit;

public class DirectedGraphTests
{
    /// <summary>
    /// Unit gives the graph only an Id, and the sub-graph test expects these ids as the keys of
    /// Nodes.
    /// </summary>
    class Unit : INodeBase
    {
        public Unit(int id) { Id = id; }
        public int Id { get; private set; }
    }

    // A mulled unit as the mull rules see it: unit 1 on top, units 2 and 3 below it, unit 4 below 3.
    static DirectedGraph<Unit> Stack(Unit[] units)
    {
        // Each edge runs from the upper unit to the one below it, so unit 1 is the only root and
        // units 2 and 4 are the leaves.
        return new DirectedGraph<Unit>(new IDirectedEdge<Unit>[] {
            new DirectedEdge<Unit>(units[0], units[1]),
            new DirectedEdge<Unit>(units[0], units[2]),
            new DirectedEdge<Unit>(units[2], units[3]) });
    }

    [Fact]
    public void PathsFromTheLeavesGiveTheUnitsHigh()
    {
        var units = Enumerable.Range(1, 4).Select(i => new Unit(i)).ToArray();
        var graph = Stack(units);

        Assert.Equal(new[] { units[0] }, graph.GetRootNodes());
        Assert.Equal(new[] { units[1], units[3] }, graph.GetLeafNodes().OrderBy(u => u.Id));
        var paths = graph.GetLeafNodes().SelectMany(graph.GetAllPathsToNode).ToList();
        // The longest path runs 1, 3, 4, which is three units; the path to unit 2 holds only two.
        Assert.Equal(3, paths.Max(p => p.Count()));
        Assert.Equal(new[] { 1, 3, 4 }, graph.GetAllPathsToNode(units[3]).Single().Select(u => u.Id));
    }

    [Fact]
    public void SubGraphHoldsWhatLiesBelowANode()
    {
        var units = Enumerable.Range(1, 4).Select(i => new Unit(i)).ToArray();
        var sub = Stack(units).GetSubGraph(units[2]);

        Assert.Equal(new[] { 3, 4 }, sub.Nodes.Keys.OrderBy(k => k));
        Assert.Single(sub.Edges);

        // Three levels below the node, the edges listed from the bottom up: the walk keeps every one.
        var column = new DirectedGraph<Unit>(new IDirectedEdge<Unit>[] {
            new DirectedEdge<Unit>(units[2], units[3]),
            new DirectedEdge<Unit>(units[1], units[2]),
            new DirectedEdge<Unit>(units[0], units[1]) });
        // Expects all three edges 1→2, 2→3 and 3→4, although the edge from the node itself is
        // listed last.
        Assert.Equal(3, column.GetSubGraph(units[0]).Edges.Count());
    }
}
