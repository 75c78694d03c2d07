/*
 * Moves ISerializable objects and lists to and from the clipboard as XML text stored under a
 * caller-chosen key. Senders serialize with the static XMLSerializer and store the string through
 * Util. Readers check for the key first, then parse with one XMLDeserializer built in the
 * constructor and shared by every read. ClipboardData bundles a list with a cut flag, so a paste
 * can tell a cut from a copy.
 */
using System.Collections.Generic;

using VelmeMex;
using VelmeMex.Reflection;
using VelmeMex.DataTypes;
using VelmeMex.WindowsForms;

namespace VelmeMex.Serialization.WindowsForms
{
    public class ClipboardSerializer
    {
        XMLDeserializer deserializer;

        public ClipboardSerializer(Dictionary<string, string> appSpecificNewTypeNames = null)
        {
            // Built once per instance, with the optional type-name map, which may be null.
            deserializer = new XMLDeserializer(appSpecificNewTypeNames, true);
        }

        public void SendToClipboard(string clipKey, ISerializable obj)
        {
            Util.ClipboardSetData(clipKey, XMLSerializer.Serialize(obj));
        }

        public void SendToClipboard<T>(string clipKey, IEnumerable<T> lst) where T : ISerializable
        {
            string st = XMLSerializer.Serialize((IEnumerable<ISerializable>)lst);
            Util.ClipboardSetData(clipKey, st);
            var lstReferenced = XMLSerializer.ReferencedObjects;
        }

        public T GetObjectFromClipboard<T>(string clipKey) where T : ISerializable
        {
            if (Util.ClipboardContainsData(clipKey))
            {
                string st = Util.ClipboardGetData(clipKey).ToString();
                // Returns the GetCopy result rather than the deserialized object itself.
                return (T)deserializer.Deserialize(st).GetCopy<ISerializable>();
            }
            else
            {
                // A missing key gives default(T), which is null for reference types.
                return default(T);
            }
        }

        public IList<T> GetListFromClipboard<T>(string clipKey) where T : ISerializable
        {
            if (Util.ClipboardContainsData(clipKey))
            {
                string st = Util.ClipboardGetData(clipKey).ToString();
                // Passes the serializer's static ReferencedObjects, so this read depends on shared
                // state outside this instance.
                IList<T> lst = deserializer.DeserializeAsList<T>(st, XMLSerializer.ReferencedObjects);
                return lst.GetCopy<T>();
            }
            else
            {
                return null;
            }
        }

        public void SendToClipboardWithinClipboardData(string clipKey, IEnumerable<ISerializable> lst, bool IsCut)
        {
            ClipboardData dat = new ClipboardData(lst, IsCut);
            Util.ClipboardSetData(clipKey, XMLSerializer.Serialize(dat));
        }

        public IList<T> GetListOfObjectsFromClipboardData<T>(string clipKey, ref bool lCut)
        {
            // Returns null when the key is absent or the payload is not ClipboardData, leaving
            // lCut unchanged.
            if (!Util.ClipboardContainsData(clipKey)) return null;

            string st = Util.ClipboardGetData(clipKey).ToString();
            ClipboardData dat = deserializer.Deserialize(st) as ClipboardData;
            if (dat == null) return null;
            lCut = dat.IsCut;

            List<T> lst = new List<T>();
            foreach (T t in dat.GetObjects<T>())
            {
                T tNew = t;
                // Cut items are returned as deserialized, while copied items go through GetCopy; T
                // has no constraint, so a T that is not ISerializable throws InvalidCastException
                // here.
                if (!dat.IsCut)
                    tNew = (T)((ISerializable)t).GetCopy<ISerializable>();
                lst.Add(tNew);
            }

            return lst;
        }
    }

}
