// Small working replacement for the ChangeDetector library's collection comparison (not served by the registry):
// CollectionChangeDetector<T>.GetChanges(before, after) lists the elements added to and removed from a collection.
// Written from its caller in PluginAcessos (Services/AcessosService.cs), which reads Item and State ("Added"/"Removed").
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace ChangeDetector
{
    public enum ElementChangeState
    {
        Added,
        Removed
    }

    public interface IElementChange<T>
    {
        T Item { get; }
        ElementChangeState State { get; }
    }

    public interface IElementChangeCollection<T> : IEnumerable<IElementChange<T>>
    {
    }

    public class CollectionChangeDetector<T>
    {
        private readonly IEqualityComparer<T> _comparer;

        public CollectionChangeDetector() : this(EqualityComparer<T>.Default) { }

        public CollectionChangeDetector(IEqualityComparer<T> comparer)
        {
            _comparer = comparer;
        }

        /// <summary>
        /// Compares the two collections as multisets: an element appearing more often in <paramref name="after"/> is
        /// Added (once per extra occurrence), one appearing more often in <paramref name="before"/> is Removed.
        /// Removals come first, each group in the order the elements appear.
        /// </summary>
        public IElementChangeCollection<T> GetChanges(IEnumerable<T> before, IEnumerable<T> after)
        {
            var changes = new ElementChangeCollection();
            changes.AddRange(Difference(before, after, ElementChangeState.Removed));
            changes.AddRange(Difference(after, before, ElementChangeState.Added));
            return changes;
        }

        private IEnumerable<IElementChange<T>> Difference(IEnumerable<T> from, IEnumerable<T> other, ElementChangeState state)
        {
            var left = new List<T>(other ?? Enumerable.Empty<T>());
            foreach (var item in from ?? Enumerable.Empty<T>())
            {
                var i = left.FindIndex(x => _comparer.Equals(x, item));
                if (i >= 0)
                    left.RemoveAt(i);
                else
                    yield return new ElementChange(item, state);
            }
        }

        private class ElementChange : IElementChange<T>
        {
            public ElementChange(T item, ElementChangeState state)
            {
                Item = item;
                State = state;
            }

            public T Item { get; }
            public ElementChangeState State { get; }
        }

        private class ElementChangeCollection : List<IElementChange<T>>, IElementChangeCollection<T>
        {
        }
    }
}
