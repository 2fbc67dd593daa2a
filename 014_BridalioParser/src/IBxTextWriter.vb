''' <summary>
''' Marks the object that produced the text a parser reads (the assembler's preprocessor output);
''' CGTReader.CreateNewParser hands it to the parser it makes.
''' </summary>
Public Interface IBxTextWriter
End Interface
