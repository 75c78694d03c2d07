/*
 * Wraps a TreeView so tests can flatten it, select, check or uncheck nodes by name, text or path,
 * and assert on node count or text form. FlattenNodes feeds nearly every lookup here, so all
 * searches see the nodes in its depth-first order. A stored snapshot lets GetNewNodes report nodes
 * whose names appeared later.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using VelmeMex.WindowsForms;

namespace VelmeMex.Tests
{
    /// <summary>
    /// Provides helper methods to improve code descriptiveness when asserting on the state of TreeView controls.
    /// </summary>
    public class TreeViewTester : ControlTester
    {
        public TreeViewTester(TreeView treeView) : base(treeView)
        {}

        /// <summary>
        /// Counts nodes at every depth, not just the roots.
        /// </summary>
        public void WithNodeCount(int expectedNodeCount)
        {
            var actualNodeCount = FlattenNodes().Count;
            if(expectedNodeCount != actualNodeCount)
                throw new Exception($"TreeNode count mismatch. Expected: {expectedNodeCount}, actual: {actualNodeCount}");
        }

        public TreeNode GetNode(string nodeName) => FlattenNodes().FirstOrDefault(k=>k.Name==nodeName);
        public List<TreeNode> GetAllNodesFlattened() => FlattenNodes();

        /// <summary>
        /// Walks the tree with an explicit stack, so siblings come out in reverse order. For
        /// example, roots A and B, where A has child A1, yield B, A, A1.
        /// </summary>
        public List<TreeNode> FlattenNodes()
        {
  			var allNodes = new List<TreeNode>();
			var stack = new Stack<TreeNode>(new List<TreeNode>());
			foreach (TreeNode node in ((TreeView)Control).Nodes)
			    stack.Push(node);
			while (stack.Count > 0)
			{
			    var current = stack.Pop();
			    allNodes.Add(current);
			    foreach (TreeNode node in current.Nodes)
			        stack.Push(node);
			}
			return allNodes;
        }

        public void WithTextualRepresentation(string expectedTextualRepresentation)
        {
            var actualTextualRepresentation = GetTextualRepresentation();
            if(actualTextualRepresentation != expectedTextualRepresentation)
                throw new Exception("Textual represenatation mismatch. Expected: " + expectedTextualRepresentation + ", actual: " + actualTextualRepresentation);
        }

        public string GetTextualRepresentation() => ((TreeView)Control).GetTextualRepresentation();
        public TreeView TreeViewControl => Control as TreeView;

        /// <summary>
        /// Set only by TakeNodesSnapshot; GetNewNodes needs that call first, or Any runs on null
        /// and throws.
        /// </summary>
        List<TreeNode> nodesSnapshot;

        public List<TreeNode> TakeNodesSnapshot()
        {
            nodesSnapshot = FlattenNodes();
            return nodesSnapshot;
        }

        /// <summary>
        /// Nodes are compared by Name alone, so a new node that reuses an existing name is not
        /// reported.
        /// </summary>
        public List<TreeNode> GetNewNodes() => FlattenNodes().Where(n => !nodesSnapshot.Any(e => e.Name == n.Name)).ToList();
        public void SelectNode(TreeNode node) => TreeViewControl.SelectedNode = node;
        public void CheckNode(string nodeName) => GetNode(nodeName).Checked=true;
        public void UncheckNode(string nodeName) => GetNode(nodeName).Checked=false;
        
        /// <summary>
        /// Name comparison ignores case; First throws when no node matches.
        /// </summary>
        public TreeNode SelectNode(string nodeName)
        {
            var nodes = FlattenNodes();
            var node = nodes.First(n => n.Name.ToLowerInvariant() == nodeName.ToLowerInvariant());
            TreeViewControl.SelectedNode = node;
            return node;
        }

        public TreeNode SelectNodeWithText(string nodeText)
        {
            var nodes = FlattenNodes();
            var node = nodes.First(n => n.Text == nodeText);
            TreeViewControl.SelectedNode = node;
            return node;
        }

        public TreeNode SelectNodeWithNameLike(string nodeName)
        {
            var nodes = FlattenNodes();
            var node = nodes.First(n => n.Name.ToLowerInvariant().Contains(nodeName.ToLowerInvariant()));
            TreeViewControl.SelectedNode = node;
            return node;
        }

        /// <summary>
        /// Segments are split on backslashes and matched by exact Text, one level at a time from
        /// the roots; for example, "Root\Child" needs exactly one matching node at each level.
        /// </summary>
        public TreeNode SelectNodeByTextPath(string path)
        {
            var pathSegments = path.Split('\\');
            var node = TreeViewControl.Nodes.Cast<TreeNode>().Single(n => n.Text == pathSegments.First());
            foreach (var pathSegment in pathSegments.Skip(1))
            {
                node = node.Nodes.Cast<TreeNode>().Single(x => x.Text == pathSegment);
            }
            TreeViewControl.SelectedNode = node;
            return node;
        }
    }
}
