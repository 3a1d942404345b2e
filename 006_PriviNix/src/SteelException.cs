using System;

namespace PriviNix
{

	/// <summary>
	/// Steel DLL 内で発生した例外
	///</summary>
	public class SteelException : Exception
	{
		/// <summary>
		/// format に沿ったメッセージを持つ例外クラス
		/// </summary>
		/// <param name="format">言語リソースを使った書式指定形式</param>
		/// <param name="args">引数</param>
		public SteelException( string format, params object[] args ) : base( String.Format( format, args ) )
		{
		}

	}

	/// <summary>
	/// SteelProcessコントロール実行中に発生した例外
	/// </summary>
	public class SteelProcessException : Exception
	{
		/// <summary>
		/// format に沿ったメッセージを持つ例外クラス
		/// </summary>
		/// <param name="format">言語リソースを使った書式指定形式</param>
		/// <param name="args">引数</param>
		public SteelProcessException( string format, params object[] args ) : base( String.Format( format, args ) )
		{
		}

	}
}
