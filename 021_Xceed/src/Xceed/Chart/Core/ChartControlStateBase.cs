/*
 * Saves and restores chart state with a BinaryFormatter, through files, caller streams or an XML
 * string. Every path ends in the virtual hooks OnSaveToStream and OnLoadFromStream, which are
 * empty here, so a subclass must override them to write or read anything. The XML form is the
 * binary output stored as BinHex text inside one State element, and LoadStateFromXml decodes that
 * text back into a stream for LoadFromStream.
 */
#region using directives

using System.IO;
using System.Xml;
using System.ComponentModel;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;

#endregion

namespace  Xceed.Chart.Core
{
  public class ChartControlStateBase
  {
    public ChartControlStateBase()
    {
    }

    public void SaveToFile( string filePath )
    {
      IFormatter formatter = new BinaryFormatter();
      // FileMode.Create truncates an existing file, and FileShare.None blocks other opens until
      // Close.
      Stream stream = new FileStream( filePath, FileMode.Create, FileAccess.Write, FileShare.None );
      OnSaveToStream( formatter, stream );
      stream.Close();
    }
 
    public void LoadFromFile( string filePath )
    {
      IFormatter formatter = new BinaryFormatter();
      Stream stream = new FileStream( filePath, FileMode.Open, FileAccess.Read, FileShare.Read );
      OnLoadFromStream( formatter, stream );
      stream.Close();
    }

    /// <summary>
    /// The caller owns the stream: writing starts at its current position and the stream is left
    /// open.
    /// </summary>
    public void SaveToStream( Stream stream )
    {
      IFormatter formatter = new BinaryFormatter();
      OnSaveToStream( formatter, stream );
    }
    
    public virtual void LoadFromStream( Stream stream )
    {
      IFormatter formatter = new BinaryFormatter();
      OnLoadFromStream( formatter, stream );
    }

    public virtual string SaveStateToXml()
    {
      Stream stream = new MemoryStream(); 
      SaveToStream( stream );
      // SaveToStream leaves the position at the end, so without this rewind the Read below would
      // return no bytes.
      stream.Seek( 0, SeekOrigin.Begin );
      byte[] stateBytes = new byte[ stream.Length ];
      stream.Read( stateBytes, 0, (int) stream.Length );

      StringWriter sw = new StringWriter();
      XmlTextWriter wr = new XmlTextWriter( sw );
      wr.WriteStartElement( "State" );
      // BinHex writes two hex characters per byte, so 3 state bytes become 6 characters of element
      // text.
      wr.WriteBinHex( stateBytes, 0, (int) stream.Length );
      wr.WriteEndElement();

      return sw.GetStringBuilder().ToString();
    }

    public virtual void LoadStateFromXml( string sXmlState )
    {
      byte[] buffer = new byte[1024];
	    int nBytesRead;		
	    
      StringReader sr = new StringReader( sXmlState );
      XmlTextReader rdr =  new XmlTextReader( sr );
      rdr.XmlResolver = null;
      // Moves the reader onto the first node, the State element, whose content ReadBinHex then
      // decodes.
      rdr.Read();
      
      Stream stream = new MemoryStream();
      do
      {
		    // Decodes up to 1024 bytes per pass until a pass returns 0; for example, 2500 bytes
		    // come back as 1024, 1024, 452, then 0, which ends the loop.
		    nBytesRead = rdr.ReadBinHex( buffer, 0, 1024 );
		    stream.Write( buffer, 0, nBytesRead );
	    } 
	    while( nBytesRead != 0 );

	    stream.Seek( 0, SeekOrigin.Begin );
	    LoadFromStream( stream );

      stream.Close();      
    }

    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void OnLoadFromStream( IFormatter formatter, Stream stream )
    {
    }
    
    [EditorBrowsable( EditorBrowsableState.Never )]
    public virtual void OnSaveToStream( IFormatter formatter, Stream stream )
    {
    }
  }
}
