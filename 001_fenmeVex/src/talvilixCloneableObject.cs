using System;
using Newtonsoft.Json;

namespace fenmeVex
{
    public class talvilixCloneableObject : System.ICloneable
    {
        /// <summary>
        /// Creates a full copy of the object passed to it, using Newtonsoft Serializer
        /// </summary>
        /// <typeparam name="T">The type of object to clone</typeparam>
        /// <param name="instance">The object to clone</param>
        /// <returns>A cloned copy of the object, which all changes will be made to, not the source</returns>
        public T CloneTyped<T>(T instance)
        {
            // Only members that JSON can serialise are copied. Reference identity and private
            // state are lost.
            return JsonConvert.DeserializeObject<T>(JsonConvert.SerializeObject(instance));
        }
        /// <summary>
        /// Clones the object using the JSON Deserialiser: Can only be used if there is a blank constructor
        /// Created as it's more reliable than using the reflection version below
        /// </summary>
        /// <returns>A new object that identically matches the current object (doesn't share references/memory space)</returns>
        public object CloneJson()
        {
            // Needs a public parameterless constructor, or Activator throws.
            var AnonymousObject = Activator.CreateInstance(this.GetType());
            JsonConvert.PopulateObject(JsonConvert.SerializeObject(this), AnonymousObject);
            return AnonymousObject;

        }



        /// <summary>
        /// Clones the object by searching through the object for properties using reflection 
        /// </summary>
        /// <returns>A new object that identically matches the current object (doesn't share references/memory space)</returns>
        public object Clone()
        {
            object result = Activator.CreateInstance(this.GetType());

            // The return value is discarded.
            result.GetType().GetProperties();

            foreach (System.Reflection.PropertyInfo prop in this.GetType().GetProperties())
            {
                if (prop.CanRead && prop.CanWrite)
                {
                    if (prop.PropertyType.GetInterface("ICloneable", true) != null)
                    {
                        System.ICloneable cloneable = (System.ICloneable)prop.GetValue(this, null);
                        if (cloneable != null)
                        {
                            prop.SetValue(result, cloneable.Clone(), null);
                        }
                        else
                        {
                            prop.SetValue(result, null, null);
                        }
                    }
                    else
                    {
                        // Values that are not cloneable are copied by reference, so collections
                        // are shared with the source until the pass below.
                        prop.SetValue(result, prop.GetValue(this, null), null);
                    }

                    // Also check those that are listed

                    if (prop.PropertyType.GetInterface("IEnumerable", true) != null)
                    {
                        System.Collections.IEnumerable enumerable = (System.Collections.IEnumerable)prop.GetValue(this, null);

                        if (enumerable != null)
                        {
                            Type listInterface = prop.PropertyType.GetInterface("IList", true);
                            Type dictionaryInterface = prop.PropertyType.GetInterface("IDictionary", true);
                            int index = 0;

                            //if list interface
                            if (listInterface != null)
                            {
                                // Writes through the list now held by the result. A list still
                                // shared with the source is first replaced by a copy, so the
                                // source is not changed in place.
                                System.Collections.IList targetList = (System.Collections.IList)(prop.GetValue(result, null));
                                if (ReferenceEquals(targetList, enumerable) && targetList.GetType().GetConstructor(Type.EmptyTypes) != null)
                                {
                                    System.Collections.IList copiedList = (System.Collections.IList)Activator.CreateInstance(targetList.GetType());
                                    foreach (object oItem in enumerable)
                                    {
                                        copiedList.Add(oItem);
                                    }
                                    targetList = copiedList;
                                    prop.SetValue(result, targetList, null);
                                }

                                foreach (object oValue in enumerable)
                                {

                                    // Null elements are left as copied.
                                    if (oValue != null && oValue.GetType().GetInterface("ICloneable", true) != null)
                                    {

                                        System.ICloneable cloneable = (System.ICloneable)oValue;
                                        if (cloneable != null)
                                        {
                                            targetList[index] = cloneable.Clone();
                                        }
                                        else
                                        {
                                            targetList[index] = null;
                                        }

                                    }

                                    index++;
                                }
                            }
                            else if (dictionaryInterface != null)
                            {

                                System.Collections.IDictionary targetList = (System.Collections.IDictionary)(prop.GetValue(result, null));
                                if (ReferenceEquals(targetList, enumerable) && targetList.GetType().GetConstructor(Type.EmptyTypes) != null)
                                {
                                    System.Collections.IDictionary copiedDictionary = (System.Collections.IDictionary)Activator.CreateInstance(targetList.GetType());
                                    foreach (System.Collections.DictionaryEntry oItem in targetList)
                                    {
                                        copiedDictionary[oItem.Key] = oItem.Value;
                                    }
                                    targetList = copiedDictionary;
                                    prop.SetValue(result, targetList, null);
                                }

                                index = 0;
                                foreach (System.Collections.DictionaryEntry oEntry in enumerable)
                                {
                                    // Checks the value held by the entry. Null values are left as copied.
                                    if (oEntry.Value != null && oEntry.Value.GetType().GetInterface("ICloneable", true) != null)
                                    {

                                        System.ICloneable cloneable = (System.ICloneable)oEntry.Value;
                                        if (cloneable != null)
                                        {
                                            targetList[oEntry.Key] = cloneable.Clone();
                                        }
                                        else
                                        {
                                            targetList[oEntry.Key] = null;
                                        }

                                    }
                                    index++;
                                }

                            }

                        }

                    }


                }
            }
            return result;
        }
    }
}
