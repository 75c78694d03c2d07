/*
 * Holds a hierarchy of named nodes, each carrying a typed item, display text, an icon name and a
 * string-keyed property bag. Top-level nodes are created through Tree.AddNode and remember their
 * tree. Child nodes remember only their parent, and Node.Tree walks up through the parents to
 * reach the tree. Name lookups search depth-first, checking each node before its children, and
 * treat a null name as equal to an empty one. A node can hold a placeholder child named "dummy"
 * with the text "Loading...".
 */
using System.Collections.Generic;
using VelmeMex.TSystem.ComponentModel;

namespace VelmeMex.DataStructures
{
    public class Tree<T>
    {
        private ExtendedList<Node> _nodes;

        public Tree()
        {
            _nodes = new ExtendedList<Node>();
        }

        public Node[] Nodes
        {
            get
            {
                return _nodes.ToArray();
            }
        }

        /// <summary>
        /// Goes through Node.CreateTreeNode so the new node keeps a reference to this tree; it has
        /// no parent.
        /// </summary>
        public Node AddNode(string Name, string Text, T Item, string Icon = "")
        {
            Node newnode = Node.CreateTreeNode(this, Name, Text, Item, Icon);

            _nodes.Add(newnode);

            return newnode;
        }

        public int Count
        {
            get
            {
                return _nodes.Count;
            }
        }

        /// <summary>
        /// Returns the first match in pre-order: each top-level node is tested, then its whole
        /// subtree, before the next top-level node is tried. Returns null when nothing matches.
        /// </summary>
        public Node GetNodeByName(string Name)
        {
            foreach (Node n in _nodes)
            {
                if ((n.Name ?? "") == (Name ?? "")) return n;
                Node nn = n.GetNodeByName(Name);
                if (nn != null) return nn;
            }
            return null;
        }

        /// <summary>
        /// Collects every match in pre-order, so a parent comes before its matching descendants;
        /// returns an empty list when none match.
        /// </summary>
        public List<Node> GetNodesByName(string Name)
        {
            List<Node> nn = new List<Node>();
            foreach (Node n in _nodes)
            {
                if ((n.Name ?? "") == (Name ?? "")) nn.Add(n);
                nn.AddRange(n.GetNodesByName(Name));
            }
            return nn;
        }

        public class Node
        {
            private Tree<T> _tree;
            private Node _parent;
            public string Name, Text, Icon;
            public T Item;
            public object Tag;
            /// <summary>
            /// Backs the ExtraProperties indexer; each constructor creates one bag per node.
            /// </summary>
            private Dictionary<string, object> _ExtraProperties;

            [System.Runtime.CompilerServices.IndexerName("ExtraProperties")]
            public object this[string key]
            {
                get
                {
                    // A missing key reads as null, so an absent key and a stored null look the
                    // same.
                    if (_ExtraProperties.ContainsKey(key)) return _ExtraProperties[key]; else return null;
                }
                set
                {
                    // Adds a new key or overwrites an existing one, so assigning the same key
                    // twice replaces the value.
                    if (_ExtraProperties.ContainsKey(key)) _ExtraProperties[key] = value; else _ExtraProperties.Add(key, value);
                }
            }

            public bool HasError;
            public string ErrorMsg;

            private ExtendedList<Node> _nodes;

            internal static Node CreateTreeNode(Tree<T> Tree, string Name, string Text, T Item, string Icon = "")
            {
                Node n = new Node(Tree, Name, Text, Item, Icon);

                return n;
            }

            /// <summary>
            /// Used for child and dummy nodes, which get no tree reference and reach their tree
            /// through the parent.
            /// </summary>
            private Node(string Name, string Text, T Item, string Icon = "")
            {
                _tree = null;
                _parent = null;
                this.Name = "";
                this.Text = "";
                this.Icon = "";
                this.Item = default(T);
                _ExtraProperties = new Dictionary<string, object>();
                _nodes = new ExtendedList<Node>();

                this.Name = Name;
                this.Text = Text;
                this.Item = Item;
                this.Icon = Icon;
            }

            /// <summary>
            /// Used only for top-level nodes, through CreateTreeNode.
            /// </summary>
            private Node(Tree<T> Tree, string Name, string Text, T Item, string Icon = "")
            {
                _tree = null;
                _parent = null;
                this.Name = "";
                this.Text = "";
                this.Icon = "";
                this.Item = default(T);
                _ExtraProperties = new Dictionary<string, object>();
                _nodes = new ExtendedList<Node>();

                _tree = Tree;
                this.Name = Name;
                this.Text = Text;
                this.Item = Item;
                this.Icon = Icon;
            }

            public Node Parent
            {
                get
                {
                    return _parent;
                }
            }

            public Tree<T> Tree
            {
                get
                {
                    // Example: a grandchild has no _tree, so it asks its parent, which asks the
                    // top-level node, which returns its own _tree.
                    if (Parent != null) return Parent.Tree; else return _tree;
                }
            }

            public Node[] Nodes
            {
                get
                {
                    return _nodes.ToArray();
                }
            }

            public bool HasDummyNode
            {
                get
                {
                    // True only when there is exactly one child and its lowercased name is
                    // "dummy"; a dummy alongside other children does not count.
                    if (_nodes.Count == 1 && _nodes[0].Name.ToLowerInvariant() == "dummy") return true; else return false;
                }
            }

            public Node AddNode(string Name, string Text, T Item, string Icon = "")
            {
                // The child constructor leaves _tree null, so setting _parent is what ties the
                // node into the tree.
                Node newnode = new Node(Name, Text, Item, Icon);

                newnode._parent = this;
                this._nodes.Add(newnode);

                return newnode;
            }

            /// <summary>
            /// Unlinks a child from its parent, or a top-level node from its tree. Clearing the
            /// back-reference leaves the node's Tree null afterwards, and a second call does
            /// nothing.
            /// </summary>
            public void Remove()
            {
                if (Parent != null)
                {
                    Parent._nodes.Remove(this);
                    _parent = null;
                }
                else if (_tree != null)
                {
                    _tree._nodes.Remove(this);
                    _tree = null;
                }
            }

            public Node AddDummyNode()
            {
                // Gets the default item and an empty icon; the name "dummy" is what HasDummyNode
                // checks.
                Node newnode = new Node("dummy", "Loading...", default(T));

                newnode._parent = this;
                this._nodes.Add(newnode);

                return newnode;
            }

            public override string ToString()
            {
                return Text;
            }

            public Node GetNodeByName(string Name)
            {
                foreach (Node n in _nodes)
                {
                    if ((n.Name ?? "") == (Name ?? "")) return n;
                    // Skipping children that have no children of their own avoids a call that
                    // could find nothing.
                    if (n._nodes.Count > 0)
                    {
                        Node nn = n.GetNodeByName(Name);
                        if (nn != null) return nn;
                    }
                }
                return null;
            }

            public List<Node> GetNodesByName(string Name)
            {
                List<Node> nn = new List<Node>();
                foreach (Node n in _nodes)
                {
                    if ((n.Name ?? "") == (Name ?? "")) nn.Add(n);
                    if (n._nodes.Count > 0) nn.AddRange(n.GetNodesByName(Name));
                }
                return nn;
            }

            public void ReverseChildren()
            {
                // Reverses only the direct children; grandchildren keep their order.
                _nodes.Reverse();
            }

            public Node PrevSibling()
            {
                int i = Parent._nodes.IndexOf(this);
                // Example: with three siblings, the first (index 0) has no previous sibling and
                // gets null.
                if (i > 0) return Parent._nodes[i - 1]; else return null;
            }

            public Node NextSibling()
            {
                int i = Parent._nodes.IndexOf(this);
                // Example: with three siblings, index 2 fails the test 2 < 2 and gets null, while
                // index 1 gets index 2.
                if (i < Parent._nodes.Count - 1) return Parent._nodes[i + 1]; else return null;
            }
        }
    }
}
