using System.IO;
using System.Xml.Serialization;
using AlleVia.Common.Properties;

namespace AlleVia.Common.LangResImpl
{
    /// <summary>
    /// Which properties LRSReflect translates, per class: each step names a class by full name
    /// and lists property paths (Name[sub;sub]Recurse.Name).
    /// </summary>
    [XmlRoot("Recipe")]
    public class Recipe
    {
        [XmlElement("Step")]
        public RecipeStep[] Step;

        private static Recipe _default;

        /// <summary>
        /// The recipe kept in the library's resources.
        /// </summary>
        public static Recipe DefaultRecipe => _default ?? (_default = Load(Resources.DefaultRecipe));

        public static Recipe Load(string xml)
        {
            using (var reader = new StringReader(xml))
                return (Recipe)new XmlSerializer(typeof(Recipe)).Deserialize(reader);
        }
    }

    public class RecipeStep
    {
        [XmlAttribute]
        public string ClassName;

        [XmlElement("Definition")]
        public DefinitionString[] Definition;
    }

    public class DefinitionString
    {
        [XmlText]
        public string Value;

        [XmlAttribute]
        public bool SkipEmpty;
    }
}
