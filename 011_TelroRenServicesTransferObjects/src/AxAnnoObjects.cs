using System.Diagnostics;
using System.Xml.Serialization;
using System;

namespace TelroRen.Services.TransferObjects
{

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("note", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoTextNote : AxAnnoText {
    
    private int bottomField;
    
    private int rightField;
    
    /// <remarks/>
    public int bottom {
        get {
            return this.bottomField;
        }
        set {
            this.bottomField = value;
        }
    }
    
    /// <remarks/>
    public int right {
        get {
            return this.rightField;
        }
        set {
            this.rightField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoTextNote))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("text", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoText : AxAnnoBase {
    
    private int forecolorField;
    
    private int backcolorField;
    
    private int fontsizeField;
    
    private bool boldField;
    
    private bool italicField;
    
    private bool underlineField;
    
    private bool strikeoutField;
    
    private int orientationField;
    
    private bool iconicField;
    
    private bool transparentField;
    
    private int topField;
    
    private int leftField;
    
    private string strField;
    
    private string idField;
    
    /// <remarks/>
    public int forecolor {
        get {
            return this.forecolorField;
        }
        set {
            this.forecolorField = value;
        }
    }
    
    /// <remarks/>
    public int backcolor {
        get {
            return this.backcolorField;
        }
        set {
            this.backcolorField = value;
        }
    }
    
    /// <remarks/>
    public int fontsize {
        get {
            return this.fontsizeField;
        }
        set {
            this.fontsizeField = value;
        }
    }
    
    /// <remarks/>
    public bool bold {
        get {
            return this.boldField;
        }
        set {
            this.boldField = value;
        }
    }
    
    /// <remarks/>
    public bool italic {
        get {
            return this.italicField;
        }
        set {
            this.italicField = value;
        }
    }
    
    /// <remarks/>
    public bool underline {
        get {
            return this.underlineField;
        }
        set {
            this.underlineField = value;
        }
    }
    
    /// <remarks/>
    public bool strikeout {
        get {
            return this.strikeoutField;
        }
        set {
            this.strikeoutField = value;
        }
    }
    
    /// <remarks/>
    public int orientation {
        get {
            return this.orientationField;
        }
        set {
            this.orientationField = value;
        }
    }
    
    /// <remarks/>
    public bool iconic {
        get {
            return this.iconicField;
        }
        set {
            this.iconicField = value;
        }
    }
    
    /// <remarks/>
    public bool transparent {
        get {
            return this.transparentField;
        }
        set {
            this.transparentField = value;
        }
    }
    
    /// <remarks/>
    public int top {
        get {
            return this.topField;
        }
        set {
            this.topField = value;
        }
    }
    
    /// <remarks/>
    public int left {
        get {
            return this.leftField;
        }
        set {
            this.leftField = value;
        }
    }
    
    /// <remarks/>
    public string str {
        get {
            return this.strField;
        }
        set {
            this.strField = value;
        }
    }
    
    /// <remarks/>
    public string id {
        get {
            return this.idField;
        }
        set {
            this.idField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoText))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoTextNote))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRubberStampBase))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoImageRubberStamp))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoTextRubberStamp))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoFreehandBase))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoPolygon))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoPolyline))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoFreehand))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoLineBase))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoArrow))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoLine))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRectBase))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoOval))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRoundRect))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRect))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoHighlighter))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public abstract class AxAnnoBase {
    
    private int indexField;
    
    private AnnoUser creatorField;
    
    private AnnoUser modifierField;
    
    private string annogroupField;
    
    /// <remarks/>
    public int index {
        get {
            return this.indexField;
        }
        set {
            this.indexField = value;
        }
    }
    
    /// <remarks/>
    public AnnoUser creator {
        get {
            return this.creatorField;
        }
        set {
            this.creatorField = value;
        }
    }
    
    /// <remarks/>
    public AnnoUser modifier {
        get {
            return this.modifierField;
        }
        set {
            this.modifierField = value;
        }
    }
    
    /// <remarks/>
    public string annogroup {
        get {
            return this.annogroupField;
        }
        set {
            this.annogroupField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public class AnnoUser {
    
    private System.DateTime timestampField;
    
    private string valueField;
    
    /// <remarks/>
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public System.DateTime timestamp {
        get {
            return this.timestampField;
        }
        set {
            this.timestampField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlTextAttribute()]
    public string Value {
        get {
            return this.valueField;
        }
        set {
            this.valueField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public class AxAnnoPage {
    
    private AxAnnoBase[] axannotationsField;
    
    private int idField;
    
    /// <remarks/>
    [System.Xml.Serialization.XmlArrayItemAttribute("arrow", typeof(AxAnnoArrow), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("freehand", typeof(AxAnnoFreehand), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("highlighter", typeof(AxAnnoHighlighter), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("imagerubberstamp", typeof(AxAnnoImageRubberStamp), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("line", typeof(AxAnnoLine), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("note", typeof(AxAnnoTextNote), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("oval", typeof(AxAnnoOval), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("polygon", typeof(AxAnnoPolygon), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("polyline", typeof(AxAnnoPolyline), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("rect", typeof(AxAnnoRect), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("roundrect", typeof(AxAnnoRoundRect), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("text", typeof(AxAnnoText), IsNullable=false)]
    [System.Xml.Serialization.XmlArrayItemAttribute("textrubberstamp", typeof(AxAnnoTextRubberStamp), IsNullable=false)]
    public AxAnnoBase[] axannotations {
        get {
            return this.axannotationsField;
        }
        set {
            this.axannotationsField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlAttributeAttribute()]
    public int id {
        get {
            return this.idField;
        }
        set {
            this.idField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("arrow", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoArrow : AxAnnoLineBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoArrow))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoLine))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public abstract class AxAnnoLineBase : AxAnnoBase {
    
    private int widthField;
    
    private int forecolorField;
    
    private bool redactionField;
    
    private int topField;
    
    private int leftField;
    
    private int bottomField;
    
    private int rightField;
    
    /// <remarks/>
    public int width {
        get {
            return this.widthField;
        }
        set {
            this.widthField = value;
        }
    }
    
    /// <remarks/>
    public int forecolor {
        get {
            return this.forecolorField;
        }
        set {
            this.forecolorField = value;
        }
    }
    
    /// <remarks/>
    public bool redaction {
        get {
            return this.redactionField;
        }
        set {
            this.redactionField = value;
        }
    }
    
    /// <remarks/>
    public int top {
        get {
            return this.topField;
        }
        set {
            this.topField = value;
        }
    }
    
    /// <remarks/>
    public int left {
        get {
            return this.leftField;
        }
        set {
            this.leftField = value;
        }
    }
    
    /// <remarks/>
    public int bottom {
        get {
            return this.bottomField;
        }
        set {
            this.bottomField = value;
        }
    }
    
    /// <remarks/>
    public int right {
        get {
            return this.rightField;
        }
        set {
            this.rightField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("freehand", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoFreehand : AxAnnoFreehandBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoPolygon))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoPolyline))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoFreehand))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public abstract class AxAnnoFreehandBase : AxAnnoBase {
    
    private int widthField;
    
    private int forecolorField;
    
    private bool redactionField;
    
    private byte[] pointsField;
    
    /// <remarks/>
    public int width {
        get {
            return this.widthField;
        }
        set {
            this.widthField = value;
        }
    }
    
    /// <remarks/>
    public int forecolor {
        get {
            return this.forecolorField;
        }
        set {
            this.forecolorField = value;
        }
    }
    
    /// <remarks/>
    public bool redaction {
        get {
            return this.redactionField;
        }
        set {
            this.redactionField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlElementAttribute(DataType="hexBinary")]
    public byte[] points {
        get {
            return this.pointsField;
        }
        set {
            this.pointsField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("highlighter", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoHighlighter : AxAnnoRectBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoOval))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRoundRect))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoRect))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoHighlighter))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public abstract class AxAnnoRectBase : AxAnnoBase {
    
    private int widthField;
    
    private int forecolorField;
    
    private int backcolorField;
    
    private bool fillField;
    
    private bool redactionField;
    
    private int topField;
    
    private int leftField;
    
    private int bottomField;
    
    private int rightField;
    
    /// <remarks/>
    public int width {
        get {
            return this.widthField;
        }
        set {
            this.widthField = value;
        }
    }
    
    /// <remarks/>
    public int forecolor {
        get {
            return this.forecolorField;
        }
        set {
            this.forecolorField = value;
        }
    }
    
    /// <remarks/>
    public int backcolor {
        get {
            return this.backcolorField;
        }
        set {
            this.backcolorField = value;
        }
    }
    
    /// <remarks/>
    public bool fill {
        get {
            return this.fillField;
        }
        set {
            this.fillField = value;
        }
    }
    
    /// <remarks/>
    public bool redaction {
        get {
            return this.redactionField;
        }
        set {
            this.redactionField = value;
        }
    }
    
    /// <remarks/>
    public int top {
        get {
            return this.topField;
        }
        set {
            this.topField = value;
        }
    }
    
    /// <remarks/>
    public int left {
        get {
            return this.leftField;
        }
        set {
            this.leftField = value;
        }
    }
    
    /// <remarks/>
    public int bottom {
        get {
            return this.bottomField;
        }
        set {
            this.bottomField = value;
        }
    }
    
    /// <remarks/>
    public int right {
        get {
            return this.rightField;
        }
        set {
            this.rightField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("imagerubberstamp", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoImageRubberStamp : AxAnnoRubberStampBase {
    
    private int orientationField;
    
    private int xresField;
    
    private int yresField;
    
    private byte[] imagedataField;
    
    /// <remarks/>
    public int orientation {
        get {
            return this.orientationField;
        }
        set {
            this.orientationField = value;
        }
    }
    
    /// <remarks/>
    public int xres {
        get {
            return this.xresField;
        }
        set {
            this.xresField = value;
        }
    }
    
    /// <remarks/>
    public int yres {
        get {
            return this.yresField;
        }
        set {
            this.yresField = value;
        }
    }
    
    /// <remarks/>
    [System.Xml.Serialization.XmlElementAttribute(DataType="base64Binary")]
    public byte[] imagedata {
        get {
            return this.imagedataField;
        }
        set {
            this.imagedataField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoImageRubberStamp))]
[System.Xml.Serialization.XmlIncludeAttribute(typeof(AxAnnoTextRubberStamp))]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
public abstract class AxAnnoRubberStampBase : AxAnnoBase {
    
    private bool redactionField;
    
    private int topField;
    
    private int leftField;
    
    /// <remarks/>
    public bool redaction {
        get {
            return this.redactionField;
        }
        set {
            this.redactionField = value;
        }
    }
    
    /// <remarks/>
    public int top {
        get {
            return this.topField;
        }
        set {
            this.topField = value;
        }
    }
    
    /// <remarks/>
    public int left {
        get {
            return this.leftField;
        }
        set {
            this.leftField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("line", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoLine : AxAnnoLineBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("oval", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoOval : AxAnnoRectBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("polygon", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoPolygon : AxAnnoFreehandBase {
    
    private int backcolorField;
    
    private bool fillField;
    
    /// <remarks/>
    public int backcolor {
        get {
            return this.backcolorField;
        }
        set {
            this.backcolorField = value;
        }
    }
    
    /// <remarks/>
    public bool fill {
        get {
            return this.fillField;
        }
        set {
            this.fillField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("polyline", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoPolyline : AxAnnoFreehandBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("rect", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoRect : AxAnnoRectBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("roundrect", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoRoundRect : AxAnnoRectBase {
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("textrubberstamp", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoTextRubberStamp : AxAnnoRubberStampBase {
    
    private int widthField;
    
    private int forecolorField;
    
    private int backcolorField;
    
    private int borderstyleField;
    
    private string fontnameField;
    
    private int fontsizeField;
    
    private bool boldField;
    
    private bool italicField;
    
    private bool underlineField;
    
    private bool strikeoutField;
    
    private int orientationField;
    
    private string strField;
    
    /// <remarks/>
    public int width {
        get {
            return this.widthField;
        }
        set {
            this.widthField = value;
        }
    }
    
    /// <remarks/>
    public int forecolor {
        get {
            return this.forecolorField;
        }
        set {
            this.forecolorField = value;
        }
    }
    
    /// <remarks/>
    public int backcolor {
        get {
            return this.backcolorField;
        }
        set {
            this.backcolorField = value;
        }
    }
    
    /// <remarks/>
    public int borderstyle {
        get {
            return this.borderstyleField;
        }
        set {
            this.borderstyleField = value;
        }
    }
    
    /// <remarks/>
    public string fontname {
        get {
            return this.fontnameField;
        }
        set {
            this.fontnameField = value;
        }
    }
    
    /// <remarks/>
    public int fontsize {
        get {
            return this.fontsizeField;
        }
        set {
            this.fontsizeField = value;
        }
    }
    
    /// <remarks/>
    public bool bold {
        get {
            return this.boldField;
        }
        set {
            this.boldField = value;
        }
    }
    
    /// <remarks/>
    public bool italic {
        get {
            return this.italicField;
        }
        set {
            this.italicField = value;
        }
    }
    
    /// <remarks/>
    public bool underline {
        get {
            return this.underlineField;
        }
        set {
            this.underlineField = value;
        }
    }
    
    /// <remarks/>
    public bool strikeout {
        get {
            return this.strikeoutField;
        }
        set {
            this.strikeoutField = value;
        }
    }
    
    /// <remarks/>
    public int orientation {
        get {
            return this.orientationField;
        }
        set {
            this.orientationField = value;
        }
    }
    
    /// <remarks/>
    public string str {
        get {
            return this.strField;
        }
        set {
            this.strField = value;
        }
    }
}

/// <remarks/>
[System.SerializableAttribute()]
[System.CodeDom.Compiler.GeneratedCodeAttribute("xsd", "2.0.50727.3038")]
[System.Diagnostics.DebuggerStepThroughAttribute()]
[System.ComponentModel.DesignerCategoryAttribute("code")]
[System.Xml.Serialization.XmlTypeAttribute(Namespace="http://www.docvendor.example/AxAnnotations.xsd")]
[System.Xml.Serialization.XmlRootAttribute("pages", Namespace="http://www.docvendor.example/AxAnnotations.xsd", IsNullable=false)]
public class AxAnnoPages {
    
    private AxAnnoPage[] pageField;
    
    /// <remarks/>
    [System.Xml.Serialization.XmlElementAttribute("page")]
    public AxAnnoPage[] page {
        get {
            return this.pageField;
        }
        set {
            this.pageField = value;
        }
    }
}

}
