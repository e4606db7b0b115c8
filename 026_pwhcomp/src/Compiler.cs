using System;
using System.IO;
using System.Collections;

namespace pwhcomp
{

	enum TagControlType : long{
		InputBox,
		TextBox
	}
	// This enum used to identify all blocks in a file
	enum BlockType : long{

		// Text with Code Decorators
		HadCode,
		// This is block of code with no decorators
		HasNoCode
	}

	// This structure contain blocks for which we want determine code decorators of size 
	// one or more characters.
	struct ParseBlock{
		// start_decorator and end_decorator names are self explanatory and are the pieces 
		// of string used to delimit the blocks.
		public string start_decorator;
		public string end_decorator;
	}

	// This structure is the Abstraction of logical block that passes to the
	// Compiler for compiling and token extraction.
	struct ContentBlock{
		// Each block is marked with its type specified in BlockType enum.
		public BlockType ContentType;
		// start contains the start position of chunk of text in a HadCode Typed
		// Content Block. This is the block that has decorators.
		public int start;
		// code_start contains the character count of start of code block with
		// decorators.
		public int code_start;
		// end contains the character count of end of consequtive text not containing
		// decorator.
		public int end;
		// code_end contains the character count of end of consequtive code block with
		// decorator.
		public int code_end;		
	}


	/// <summary>
	/// The Code class defined below acts an element of composition of compiler
	/// class. This also contains code for constructing imbedded text with decorators
	/// 
	/// </summary>
	class Compile
	{

		[STAThread]
		static void Main(string[] args)
		{
			// Read the whole file.
			StreamReader sr = new StreamReader(args[0]);
			string fn = "";

			// The page file name must contain ".pwh", because IndexOf returning -1 makes Substring
			// throw. The text before it names both the class and the output file.
			int len = args[0].IndexOf(".pwh");
			string classname=args[0].Substring(0,len);
			fn ="CB_EX_"+classname;
			string line_txt = sr.ReadToEnd();

			string Ftext = "";
			// The namespace and code-behind class are required arguments, so fewer than three
			// arguments throws.
			string NSpace = args[1];
			string CodeB = args[2];
			int Num_of_chars = line_txt.Length;
			bool isScanDone = false;
			// Used for comparison of end of string
			int comparer = 0;
			// Scan ended mark
			int position = 0;

			// Variable decleration that will be used for further processing
			// instance of Code helper class defined below.
			Code CodeOperator = new Code();
			int dummy = 0;

			// Queue is the circular buffer that will hold the blocks
			Queue ContentQueue = new Queue();

			ParseBlock Context;
			Context.start_decorator = "<PWH:";
			Context.end_decorator   = "/PWH>";

			int startAt = 0;
			// Scans for decorator characters 
			while(isScanDone == false){

				// IndexOf returns the position at which start decorator characters are found.
				comparer = line_txt.IndexOf(Context.start_decorator, startAt);
				// A start decorator with no end decorator is left as text.
				if(comparer != -1 && line_txt.IndexOf(Context.end_decorator, comparer) == -1) comparer = -1;

				// Start decorator filtering comes here.
				if(comparer != -1){
					// Finds the end decorator by applying beginning after start decorator
					// and end of string 
					position = line_txt.IndexOf(Context.end_decorator,comparer,line_txt.Length-comparer); 
					if(position != -1){
						// This is new block of content with start and end determined.
						ContentBlock CBlock;
						CBlock.ContentType = BlockType.HadCode;
						// This is the start position of consequtive content, i.e. text without
						// decorators.
						CBlock.start = startAt;
						// code begins after the decorator<PWH:, so we add the offset of length 5
						// Note: this can fail when change decorator != 5, so please take care.
						CBlock.code_start = comparer+5;
						// Note: This is the position of the start decorator.
						CBlock.end = comparer;
						// End decorator is also of length => 5.
						CBlock.code_end = position+5;
						
						// Put the block in queue.
						ContentQueue.Enqueue(CBlock);
						// New start position without <PWH: and PWH> offsets respectively.
						startAt = CBlock.code_end;
										
					}
				}
				else{

					ContentBlock NCBlock;
					NCBlock.ContentType = BlockType.HasNoCode;
					NCBlock.start = startAt;
					NCBlock.code_start = 0;
					NCBlock.code_end = 0;
					// Here end holds a length rather than a position, which matches the
					// two-argument Substring used for HasNoCode blocks.
					NCBlock.end   = (line_txt.Length) - startAt;
					ContentQueue.Enqueue(NCBlock);
					isScanDone = true;
				}
			}

			// At this point we have byte address for blocks of strings containing special characters as well as 
			// all content blocks.
			// We process the Queue sequentially and construct the part of source code.

			line_txt = CodeOperator.ConstructGeneric(ContentQueue, line_txt);
			// The placeholders are replaced after generation because ConstructGeneric emits them
			// inside the loader code as well as the template.
			line_txt = line_txt.Replace("%%PWH_PAGE%%", classname);
			line_txt = line_txt.Replace("%%PWH_NAMESPACE%%", NSpace);
			line_txt = line_txt.Replace("%%PWH_CB_CLASS%%", CodeB);
			// Now create src files with name CB_EX_<yourpagename>.cs
			StreamWriter sw = File.CreateText(fn+".cs");
			sw.Write(line_txt);
			sw.Close();
		}

		#region Code Helper Class definition here
		// Code helper class used to build the generated source.
		public class Code
		{
			// These method implementations will be
			// used further to generate code on projects specific to .NET platform.

			public string ConstructTextCodeBlock(string mQueryString)
			{
				// Construct the sb to hold strings suitable for code generation process.
				System.Text.StringBuilder q = new System.Text.StringBuilder("");
				// An empty text block still yields Response.Write(@"") so that every block
				// produces a statement.
				if(mQueryString.Length > 0)
				{
					for (int i = 0;i<mQueryString.Length;i++)
					{
						// If this is double quote char then convert it to two double quotes
						// to enable backward compatibility with grammer.
						if(mQueryString[i].Equals('\"')){
							// Inside a verbatim @"" literal a quote is written as two quotes. For
							// example, a"b becomes a""b.
							q.Append(mQueryString[i]);
							q.Append("\"");
						}
						else
							q.Append(mQueryString[i]);
					}
				}
				return("Response.Write(@\""+q.ToString()+"\");");
			}
			
			// Method to consolidate the block of code for code generation
			public string ConstructCodeBlock(string block)
			{
				// Does the same quote doubling as ConstructTextCodeBlock, but in one Replace call.
				string nblock = block.Replace(Convert.ToString('\"'),"\"\"");
				string q = "Response.Write(@\"" + nblock + "\");";
				// Handle the quotes in code block and handle them,
				// each double quote should be replaced with two double quotes on code generation
				// Otherwise program can't be complied.
				return(q);
			}
			
			// The abive functions insert code in a cs file block of code between
			// "@\" and "\"".
			public string ConstructGeneric(Queue q, string fs){
				string code_block_type = "";

				string qcode = "";
				string template = "";
				// A missing or unreadable template.cs is reported, and the error then ends the run,
				// so Main writes no output file.
				try{
					// This section will read default template file.
					StreamReader sr = new StreamReader("template.cs");

					// Read the whole contents.
					qcode = sr.ReadToEnd();
					string mcode_block = "";
					string block = "";
					string htc = "";
					ContentBlock Block = new ContentBlock();
					int count= q.Count;
					for(int i=0;i<count;i++){
						// Blocks are dequeued in page order, so the generated writes keep the text
						// and controls in source order.
						Block = (ContentBlock)q.Dequeue();
						if(Block.ContentType == BlockType.HadCode){
							// String block contains text with start at start and end at end.
							block = fs.Substring(Block.start, Block.end-Block.start);
							// Construct the string block to handle quotes and '"' exceptions.
							mcode_block += ConstructTextCodeBlock(block);
							htc = fs.Substring(Block.code_start, Block.code_end-Block.code_start);
							// The control declarations are collected apart from the writes so that
							// every control exists before the code-behind runs.
							code_block_type+=HandleControlBuilderTag(htc);

							htc = HandlePWHTag(htc);
							mcode_block+=htc;
						}
						else{
							block = fs.Substring(Block.start, Block.end);
							mcode_block += ConstructTextCodeBlock(block);
						}
					}

					string ccode="";
					// The code-behind DLL is expected beside the running assembly.
					string lcode="string path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location );\n";
					lcode+="string assemblyname = path + \"\\\\%%PWH_CB_CLASS%%.dll\";\n";
					lcode+="Assembly a = Assembly.LoadFrom(assemblyname);\n";
					lcode+="Type page = a.GetType(\"%%PWH_NAMESPACE%%.%%PWH_CB_CLASS%%\");\n";
					lcode+="object obj = Activator.CreateInstance(page);\n";
					lcode+="MethodInfo oninit = page.GetMethod(\"OnInit\");\n";
					lcode+="MethodInfo pageLoad = page.GetMethod(\"Page_Load\");\n";
					lcode+="object[] paramArray = new object[1];\n";
					lcode+="paramArray[0] = Response.GetCtlContainer();\n";

					// OnInit receives the control container before Page_Load runs. Either method
					// being absent leaves a null MethodInfo, and the generated code then fails at
					// runtime.
					lcode+="object ret_obj = oninit.Invoke(obj, paramArray);\n";
					lcode+="ret_obj = pageLoad.Invoke(obj, null);\n";

					// The order is declarations, then loading the code-behind, then page output.
					// This lets OnInit and Page_Load set control state before the render calls.
					ccode = code_block_type+lcode+mcode_block;
					// Now substitute dyanmic start code block in template with this
					// calculated code.

					qcode = qcode.Replace("%%START%%",ccode);

					// source code is formed just return it.
					template = qcode;

				}
				catch (Exception e){
					Console.WriteLine("The file could not be read:");
					Console.WriteLine(e.Message);
					throw;
				}			

				return(template);
			}


			// This method calls runtime control compile service in comp_controls class 
			// to handle HTML Controls.
			public string HandleControlBuilderTag(string cd_txt){ 
				comp_control r = new comp_control();
				return(r.HandleControlBuilderTag(cd_txt));
			}

			// This method calls runtime PWH Control helper service in comp_controls class 
			// to handle HTML Controls.
			public string HandlePWHTag(string cd_txt){ 
				comp_control c = new comp_control();
				return(c.compiler_generatecode(cd_txt));
			}
		}
		// End of definition of Code Helper Class
		#endregion
	}
}
