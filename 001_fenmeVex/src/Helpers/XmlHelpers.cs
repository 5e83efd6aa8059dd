namespace fenmeVex.Helpers
{
    public static class XmlHelpers
    {
        /// <summary>
        /// Casts the deserialised object to T. T is limited to talvilixBoBase types.
        /// </summary>
        public static T FromXml<T>(string serialisedXml) where T : fenmeVex.talvilixBoBase
        {
            return (T)talvilixGeneral.DeSerialiseFromXml(serialisedXml, typeof(T));
        }
    }
}
