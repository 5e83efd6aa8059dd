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
                                // Writes through the list now held by the result. Because of the
                                // copy above, that may be the source's own list, which would
                                // change the source in place.
                                System.Collections.IList targetList = (System.Collections.IList)(prop.GetValue(result, null));

                                foreach (object oValue in enumerable)
                                {

                                    // A null element throws here at GetType.
                                    if (oValue.GetType().GetInterface("ICloneable", true) != null)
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

                                index = 0;
                                foreach (System.Collections.DictionaryEntry oEntry in enumerable)
                                {
                                    // Checks DictionaryEntry itself, not the value. Foreach on
                                    // IDictionary yields entries boxed as DictionaryEntry, a
                                    // struct that does not implement ICloneable.
                                    if (oEntry.GetType().GetInterface("ICloneable", true) != null)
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
