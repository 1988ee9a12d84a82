/*
 * Extension methods for ObservableCollection that sort in place, add in bulk, and keep one
 * PropertyChanged handler attached to every item as items come and go. AddHandler wraps the
 * handler in a CollectionChanged listener stored in a static dictionary keyed by the collection.
 * That listener subscribes added items and unsubscribes removed or replaced ones. ClearWithHandler
 * and RemoveHandler look the listener up in that dictionary and do nothing for a collection never
 * passed to AddHandler.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;

namespace DalsaTia.Helpers.Core
{
    public static class ObservableCollectionExtends
    {
        public static void Sort<T, TU>(this ObservableCollection<T> observable, Func<T, TU> fct) where TU : IComparable<TU>
        {
            // OrderBy is stable, so equal keys keep their relative order. The collection is then
            // reordered with Move, so bindings see moves rather than a reset.
            List<T> lst = new(observable.OrderBy(fct).ToList());

            // Example: [3,1,2] sorts to [1,2,3]. At i=0 the 1 is found at index 1 and moved to 0,
            // giving [1,3,2]. At i=1 the 2 sits at offset 1 in [3,2], so at index 2, and moves to
            // 1.
            for (int i = 0; i < lst.Count; i++)
            {
                // The search starts at i so that an equal item already placed in the sorted prefix
                // is not picked again.
                observable.Move(observable.Skip(i).ToList().IndexOf(lst[i]) + i, i);
            }
        }

        public static void AddHandler<T>(this ObservableCollection<T> observable, PropertyChangedEventHandler action) where T : class
        {
            void fct(object s, NotifyCollectionChangedEventArgs e) => Observable_CollectionChanged(s, e, action);

            // Dictionary.Add throws if this collection is already registered, so a second
            // AddHandler needs a RemoveHandler in between.
            CollectionChangedDictionnary.Add(observable, fct);

            observable.CollectionChanged += fct;
            // Items already present are subscribed here because the listener only sees later
            // changes; items without INotifyPropertyChanged are skipped.
            foreach (T item in observable)
            {
                if (item is INotifyPropertyChanged)
                {
                    (item as INotifyPropertyChanged).PropertyChanged += action;
                }
            }
        }

        public static void ClearWithHandler<T>(this ObservableCollection<T> observable, PropertyChangedEventHandler action)
        {
            if (!CollectionChangedDictionnary.ContainsKey(observable))
            {
                return;
            }

            foreach (var item in observable)
            {
                if (item is INotifyPropertyChanged)
                {
                    (item as INotifyPropertyChanged).PropertyChanged -= action;
                }
            }

            // Detaching the listener around Clear keeps the Reset branch from throwing.
            // Re-attaching keeps later additions tracked, and the registration stays in the
            // dictionary.
            observable.CollectionChanged -= CollectionChangedDictionnary[observable];
            observable.Clear();
            observable.CollectionChanged += CollectionChangedDictionnary[observable];
        }

        public static void RemoveHandler<T>(this ObservableCollection<T> observable, PropertyChangedEventHandler action)
        {
            if (!CollectionChangedDictionnary.ContainsKey(observable))
            {
                return;
            }

            observable.CollectionChanged -= CollectionChangedDictionnary[observable];

            foreach (var item in observable)
            {
                if (item is INotifyPropertyChanged)
                {
                    (item as INotifyPropertyChanged).PropertyChanged -= action;
                }
            }

            CollectionChangedDictionnary.Remove(observable);
        }

        private static void Observable_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e, PropertyChangedEventHandler fct)
        {
            // Move events match no branch and leave subscriptions as they are.
            if (e.Action == NotifyCollectionChangedAction.Add)
            {
                if (e.NewItems != null)
                {
                    foreach (var item in e.NewItems)
                    {
                        if (item is INotifyPropertyChanged)
                        {
                            (item as INotifyPropertyChanged).PropertyChanged += fct;
                        }
                    }
                }
            }
            else if (e.Action == NotifyCollectionChangedAction.Remove)
            {
                if (e.OldItems != null)
                {
                    foreach (var item in e.OldItems)
                    {
                        if (item is INotifyPropertyChanged)
                        {
                            (item as INotifyPropertyChanged).PropertyChanged -= fct;
                        }
                    }
                }
            }
            else if (e.Action == NotifyCollectionChangedAction.Reset)
            {
                throw new Exception("Not implemented, use clearWithHandler or RemoveHandler first");
            }
            else if (e.Action == NotifyCollectionChangedAction.Replace)
            {
                // Replace unsubscribes the outgoing items before subscribing the incoming ones.
                if (e.OldItems != null)
                {
                    foreach (var item in e.OldItems)
                    {
                        if (item is INotifyPropertyChanged)
                        {
                            (item as INotifyPropertyChanged).PropertyChanged -= fct;
                        }
                    }
                }
                if (e.NewItems != null)
                {
                    foreach (var item in e.NewItems)
                    {
                        if (item is INotifyPropertyChanged)
                        {
                            (item as INotifyPropertyChanged).PropertyChanged += fct;
                        }
                    }
                }
            }
        }

        public static void AddRange<T>(this ObservableCollection<T> observable, List<T> elems)
        {
            // A null list is ignored. Each element raises its own Add event, so each is subscribed
            // when a handler is registered.
            if (elems == null)
            {
                return;
            }

            foreach (var elem in elems)
            {
                observable.Add(elem);
            }
        }

        /// <summary>
        /// This dictionary is static for the process and keyed by collection reference. Each entry
        /// keeps its collection referenced until RemoveHandler removes it.
        /// </summary>
        private static readonly Dictionary<object, NotifyCollectionChangedEventHandler> CollectionChangedDictionnary = new();
    }
}
