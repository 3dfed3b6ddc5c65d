/*
 * Description attribute for properties whose lookup dictionary is static, so setting it through
 * any instance changes it for all instances.
 */
using System;
using System.Collections.Specialized;
using SysaVo.ChartFX.Base;

namespace SysaVo.ChartFX.Borders.Design
{
    [AttributeUsage(AttributeTargets.Property)]
    public class EldevexDescriptionAttribute : EldevexDescriptionBaseAttribute
    {
        /// <summary>
        /// Stays null until some instance's setter assigns a dictionary.
        /// </summary>
        private static StringDictionary m_dictionary = null;

        public EldevexDescriptionAttribute(string s)
            : base(s)
        {
        }

        public override StringDictionary Dictionary
        {
            get
            {
                return m_dictionary;
            }
            set
            {
                m_dictionary = value;
            }
        }
    }
}
