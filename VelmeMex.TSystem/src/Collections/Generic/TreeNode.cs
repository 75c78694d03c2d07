using System.Collections.Generic;

namespace VelmeMex.TSystem.Collections.Generic
{
  /// <summary>
  /// A node of a tree that holds one value and its child nodes, in order. The root has no parent.
  /// </summary>
  public class TreeNode<T>
  {
    public TreeNode(T value)
    {
      Value = value;
    }

    public T Value { get; set; }

    /// <summary>
    /// Set by AddChildren; a node put straight into another node's Children list keeps the
    /// parent it had.
    /// </summary>
    public TreeNode<T> Parent { get; set; }

    public List<TreeNode<T>> Children { get; } = new List<TreeNode<T>>();

    /// <summary>
    /// Appends the nodes to Children and makes this node their parent.
    /// </summary>
    public void AddChildren(params TreeNode<T>[] children)
    {
      foreach (var child in children)
      {
        child.Parent = this;
        Children.Add(child);
      }
    }

    /// <summary>
    /// This node and every node below it, each parent before its children.
    /// </summary>
    public IEnumerable<TreeNode<T>> Flatten()
    {
      var stack = new Stack<TreeNode<T>>();
      stack.Push(this);
      while (stack.Count > 0)
      {
        var node = stack.Pop();
        yield return node;
        for (int i = node.Children.Count - 1; i >= 0; i--) stack.Push(node.Children[i]);
      }
    }
  }
}
