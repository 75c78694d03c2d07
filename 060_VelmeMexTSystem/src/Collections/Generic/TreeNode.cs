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
  }
}
