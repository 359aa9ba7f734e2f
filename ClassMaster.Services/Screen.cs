/*
 * Holds one named screen layout as plain values that XmlSerializer reads and writes as attributes
 * of a single element. Position, size and the assembly view width stay strings, so nothing here
 * parses them or checks their range; only Maximized is typed.
 */
namespace ClassMaster.Services
{ 
    using System;
    using System.Xml.Serialization;
    
    [Serializable()]
    public class Screen
    {
        private string _name;
        /// <summary>
        /// A null string property is left out of the XML, and reading XML without that attribute
        /// leaves it null.
        /// </summary>
        private string _xpos;
        private string _ypos;
        private string _width;
        private string _height;
        private bool _maximized;
        private string _assemblyViewWidth;

        [XmlAttribute()]
        public string Name
        {
            get
            {
                return this._name;
            }
            set
            {
                this._name = value;
            }
        }

        [XmlAttribute()]
        public string Xpos
        {
            get
            {
                return this._xpos;
            }
            set
            {
                this._xpos = value;
            }
        }
        
        /// <summary>
        /// Each attribute name is taken from its property name, so YPos and Xpos keep their
        /// differing case in the XML; renaming either stops existing files from filling it.
        /// </summary>
        [XmlAttribute()]
        public string YPos
        {
            get
            {
                return this._ypos;
            }
            set
            {
                this._ypos=value;
            }

        }
        [XmlAttribute()]
        public string Height
        {
            get
            {
                return this._height;
            }
            set
            {
                this._height = value;
            }
        }
        [XmlAttribute()]
        public string Width
        {
            get
            {
                return this._width;
            }
            set
            {
                this._width = value;
            }
        }
        /// <summary>
        /// Written as "true" or "false"; if the attribute is missing on reading, the value stays
        /// false.
        /// </summary>
        [XmlAttribute()]
        public bool Maximized
        {
            get
            {
                return this._maximized;
            }
            set
            {
                this._maximized = value;
            }
        }
        [XmlAttribute()]
        public string AssemblyViewWidth
        {
            get 
            {
                return _assemblyViewWidth; 
            }
            set
            {
                this._assemblyViewWidth = value;
            }
        }
    }



}
