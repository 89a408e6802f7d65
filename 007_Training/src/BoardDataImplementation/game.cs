/*
 * Generates chess moves lazily, one per MoveNext call: five classes cover the piece at (x, y) on a
 * BoardData.Board, and LegalMoves filters a whole side's moves. Each class is both its own
 * enumerable and its own enumerator, and saves an integer state so the next call resumes after the
 * move it last yielded, with no list built. The piece classes read board.cls, where -1 marks an
 * empty cell, and colour through IsBlack and IsWhite. LegalMoves walks every square, takes
 * board.GetAllMoves for the side to move, and keeps a move only if applying it to a board copy
 * leaves that side's king unattacked. Columns and rows run 0 to 7; black castles on row 0 and its
 * pawns advance toward row 7.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace BoardDataImplementation
{
	public class PawnMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// Piece codes yielded on promotion in array order, one Promotion per call.
		/// </summary>
		private static readonly sbyte[] BlackPromotionPieces = { 10, 9, 8, 7 };
		private static readonly sbyte[] WhitePromotionPieces = { 4, 3, 2, 1 };

		/// <summary>
		/// Must be set before the first MoveNext, which copies x and y into column and row and
		/// reads board.
		/// </summary>
		public sbyte x;
		public sbyte y;
		public BoardData.Board board;

		private sbyte column;
		private sbyte row;
		private bool isBlack;
		/// <summary>
		/// Row one step ahead. It is computed only on the first call and reused by the capture and
		/// en passant steps on later calls.
		/// </summary>
		private int nextRow;
		/// <summary>
		/// 0 means not started; 1–4 black promotions, 5–8 white promotions, 9 single step, 10
		/// double step, 11 and 12 captures, 13 en passant, each naming the step last yielded.
		/// </summary>
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public PawnMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			// The resume <= n tests below skip every step already yielded on an earlier call.
			int resume = state;
			if (resume == 0)
			{
				row = y;
				column = x;
				isBlack = board.IsBlack(column, row);
			}

			// On its last row (7 for black, 0 for white) the pawn yields only four promotions and
			// then stops. Example for white: resume 6 gives index 6 - 5 + 1 = 2, so state becomes
			// 7 with WhitePromotionPieces[2]; after state 8 the index is 4 and the call returns
			// false.
			if (resume <= 8 && (isBlack ? row == 7 : row == 0))
			{
				int first = isBlack ? 1 : 5;
				int index = resume == 0 ? 0 : resume - first + 1;
				if (index >= 4)
				{
					return false;
				}
				sbyte[] pieces = isBlack ? BlackPromotionPieces : WhitePromotionPieces;
				state = first + index;
				current = new BoardData.Promotion(column, isBlack ? (sbyte)7 : (sbyte)0, pieces[index]);
				return true;
			}

			// Only the first call sets nextRow. If the cell ahead is occupied, control falls
			// through to the captures with nextRow already set.
			if (resume == 0)
			{
				nextRow = isBlack ? row + 1 : row - 1;
				if (board.cls[column, nextRow] == -1)
				{
					state = 9;
					current = new BoardData.SimpleMove(column, row, column, (sbyte)nextRow);
					return true;
				}
			}
			else if (resume == 9)
			{
				// The double step is tried only right after a yielded single step, so an occupied
				// cell ahead also rules it out. It needs the start row (1 for black, 6 for white)
				// and an empty cell two rows ahead; on failure, control falls through to the
				// captures.
				int jumpRow = isBlack ? row + 2 : row - 2;
				if ((isBlack ? row == 1 : row == 6) && board.cls[column, jumpRow] == -1)
				{
					state = 10;
					current = new BoardData.SimpleMove(column, row, column, (sbyte)jumpRow);
					return true;
				}
			}

			// Capture toward column - 1 when that cell is occupied and its IsBlack differs from
			// the pawn's. The column >= 1 test keeps the index on the board, as column <= 6 does
			// for the other side.
			if (resume <= 10 && column >= 1 && board.cls[column - 1, nextRow] != -1 && (isBlack ^ board.IsBlack((sbyte)(column - 1), (sbyte)nextRow)))
			{
				state = 11;
				current = new BoardData.SimpleMove(column, row, (sbyte)(column - 1), (sbyte)nextRow);
				return true;
			}

			if (resume <= 11 && column <= 6 && board.cls[column + 1, nextRow] != -1 && (isBlack ^ board.IsBlack((sbyte)(column + 1), (sbyte)nextRow)))
			{
				state = 12;
				current = new BoardData.SimpleMove(column, row, (sbyte)(column + 1), (sbyte)nextRow);
				return true;
			}

			// En passant needs row 4 for black or 3 for white and board.fmp holding a column next
			// to this pawn; the pawn lands on column fmp in nextRow. From state 13 every test
			// fails, so the next call returns false.
			if (resume <= 12 && (isBlack ? row == 4 : row == 3) && board.fmp.HasValue && Math.Abs(board.fmp.Value - column) == 1)
			{
				state = 13;
				current = new BoardData.EnPassant(column, row, board.fmp.Value, (sbyte)nextRow);
				return true;
			}

			return false;
		}

		/// <summary>
		/// An unstarted object returns itself, so two calls made before any MoveNext give the same
		/// instance. Once started, a new instance with the same x, y and board starts again from
		/// state 0; Reset leaves state unchanged.
		/// </summary>
		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				PawnMoves copy = new PawnMoves();
				copy.x = x;
				copy.y = y;
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}

	public class RookMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// Index 0 to 3: decreasing column, increasing column, decreasing row, increasing row.
		/// </summary>
		private static readonly int[] StepX = { -1, 1, 0, 0 };
		private static readonly int[] StepY = { 0, 0, -1, 1 };

		public sbyte x;
		public sbyte y;
		public BoardData.Board board;

		private sbyte column;
		private sbyte row;
		private bool isWhite;
		private int distance;
		/// <summary>
		/// True when the last yielded square held a piece; that capture ends its ray on the next
		/// call.
		/// </summary>
		private bool lastOccupied;
		/// <summary>
		/// Direction of the last yielded move plus one; 0 before the first call.
		/// </summary>
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public RookMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			int direction;
			if (state == 0)
			{
				row = y;
				column = x;
				isWhite = board.IsWhite(column, row);
				direction = 0;
				distance = 1;
			}
			else
			{
				// Resume on the same ray one square further, unless the last move captured.
				// Example: a rook on (3,3) last yielded (2,3), which is empty, with state 1, so
				// direction 0 and distance 2 give (1,3).
				direction = state - 1;
				if (lastOccupied)
				{
					direction++;
					distance = 1;
				}
				else
				{
					distance++;
				}
			}

			while (direction < 4)
			{
				int targetX = column + StepX[direction] * distance;
				int targetY = row + StepY[direction] * distance;
				// Leaving the board ends the ray and starts the next direction at distance 1.
				if (targetX < 0 || targetX > 7 || targetY < 0 || targetY > 7)
				{
					direction++;
					distance = 1;
					continue;
				}
				lastOccupied = board.cls[targetX, targetY] != -1;
				// For a white rook an occupied square that is not black stops the ray with no
				// move. Any other occupied square is yielded as a capture, and lastOccupied then
				// ends the ray.
				if (lastOccupied && (isWhite ^ board.IsBlack((sbyte)targetX, (sbyte)targetY)))
				{
					direction++;
					distance = 1;
					continue;
				}
				state = direction + 1;
				current = new BoardData.SimpleMove(column, row, (sbyte)targetX, (sbyte)targetY);
				return true;
			}
			return false;
		}

		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				RookMoves copy = new RookMoves();
				copy.x = x;
				copy.y = y;
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}

	public class KnightMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// The eight L-shaped offsets; state is the index after the last yielded offset, so the
		/// loop resumes there.
		/// </summary>
		private static readonly int[] StepX = { 1, 1, -1, -1, 2, 2, -2, -2 };
		private static readonly int[] StepY = { 2, -2, -2, 2, 1, -1, -1, 1 };

		public sbyte x;
		public sbyte y;
		public BoardData.Board board;

		private sbyte column;
		private sbyte row;
		private bool isWhite;
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public KnightMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			if (state == 0)
			{
				row = y;
				column = x;
				isWhite = board.IsWhite(column, row);
			}

			for (int i = state; i < 8; i++)
			{
				int targetX = column + StepX[i];
				int targetY = row + StepY[i];
				if (targetX < 0 || targetX > 7 || targetY < 0 || targetY > 7)
				{
					continue;
				}
				// A target is yielded when empty, or when isWhite equals its IsBlack, for example
				// a white knight onto a black piece.
				if (board.cls[targetX, targetY] == -1 || isWhite == board.IsBlack((sbyte)targetX, (sbyte)targetY))
				{
					state = i + 1;
					current = new BoardData.SimpleMove(column, row, (sbyte)targetX, (sbyte)targetY);
					return true;
				}
			}
			return false;
		}

		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				KnightMoves copy = new KnightMoves();
				copy.x = x;
				copy.y = y;
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}

	public class BishopMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// The four diagonals, walked ray by ray exactly as in RookMoves.
		/// </summary>
		private static readonly int[] StepX = { 1, 1, -1, -1 };
		private static readonly int[] StepY = { 1, -1, -1, 1 };

		public sbyte x;
		public sbyte y;
		public BoardData.Board board;

		private sbyte column;
		private sbyte row;
		private bool isWhite;
		private int distance;
		private bool lastOccupied;
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public BishopMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			int direction;
			if (state == 0)
			{
				row = y;
				column = x;
				isWhite = board.IsWhite(column, row);
				direction = 0;
				distance = 1;
			}
			else
			{
				// Same resume rule as RookMoves: extend the ray unless the last yielded square was
				// occupied.
				direction = state - 1;
				if (lastOccupied)
				{
					direction++;
					distance = 1;
				}
				else
				{
					distance++;
				}
			}

			while (direction < 4)
			{
				int targetX = column + StepX[direction] * distance;
				int targetY = row + StepY[direction] * distance;
				if (targetX < 0 || targetX > 7 || targetY < 0 || targetY > 7)
				{
					direction++;
					distance = 1;
					continue;
				}
				lastOccupied = board.cls[targetX, targetY] != -1;
				if (lastOccupied && (isWhite ^ board.IsBlack((sbyte)targetX, (sbyte)targetY)))
				{
					direction++;
					distance = 1;
					continue;
				}
				state = direction + 1;
				current = new BoardData.SimpleMove(column, row, (sbyte)targetX, (sbyte)targetY);
				return true;
			}
			return false;
		}

		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				BishopMoves copy = new BishopMoves();
				copy.x = x;
				copy.y = y;
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}

	public class KingMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// The eight neighbours. States 1–8 follow a neighbour, 9–10 black castling, 11–12 white
		/// castling.
		/// </summary>
		private static readonly int[] StepX = { -1, 1, 0, 0, 1, 1, -1, -1 };
		private static readonly int[] StepY = { 0, 0, -1, 1, 1, -1, -1, 1 };

		public sbyte x;
		public sbyte y;
		public BoardData.Board board;

		private sbyte column;
		private sbyte row;
		private bool isBlack;
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public KingMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			int resume = state;
			if (resume == 0)
			{
				row = y;
				column = x;
				isBlack = board.IsBlack(column, row);
			}

			// The loop starts at resume, so from state 8 on the neighbours are skipped and control
			// goes straight to castling.
			for (int i = resume; i < 8; i++)
			{
				int targetX = column + StepX[i];
				int targetY = row + StepY[i];
				if (targetX < 0 || targetX > 7 || targetY < 0 || targetY > 7)
				{
					continue;
				}
				// An empty cell, or one whose IsWhite equals the king's isBlack, that is, an
				// opposite-colour piece.
				if (board.cls[targetX, targetY] == -1 || isBlack == board.IsWhite((sbyte)targetX, (sbyte)targetY))
				{
					state = i + 1;
					current = new BoardData.SimpleMove(column, row, (sbyte)targetX, (sbyte)targetY);
					return true;
				}
			}

			if (isBlack)
			{
				// With board.bko false, black is offered no castling at all; board.wko plays the
				// same part for white below.
				if (!board.bko)
				{
					return false;
				}
				// Castling toward column 0 needs cells 1–3 empty and columns 2–4 of row 0 not
				// under attack. State 9 makes the next call try only the other side.
				if (resume <= 8 && board.blro && board.cls[1, 0] == -1 && board.cls[2, 0] == -1 && board.cls[3, 0] == -1 && !board.UnderAttack(2, 0, true) && !board.UnderAttack(3, 0, true) && !board.UnderAttack(4, 0, true))
				{
					state = 9;
					current = new BoardData.Castling(false, true);
					return true;
				}
				// Castling toward column 7 needs cells 5 and 6 empty and columns 4–6 not attacked.
				// After state 10 both tests fail and the call returns false.
				if (resume <= 9 && board.brro && board.cls[6, 0] == -1 && board.cls[5, 0] == -1 && !board.UnderAttack(6, 0, true) && !board.UnderAttack(5, 0, true) && !board.UnderAttack(4, 0, true))
				{
					state = 10;
					current = new BoardData.Castling(false, false);
					return true;
				}
				return false;
			}

			if (!board.wko)
			{
				return false;
			}
			// The same checks on row 7, with false passed to UnderAttack and states 11 and 12.
			// Resume 11 skips this side, and resume 12 fails both.
			if (resume <= 8 && board.wlro && board.cls[1, 7] == -1 && board.cls[2, 7] == -1 && board.cls[3, 7] == -1 && !board.UnderAttack(2, 7, false) && !board.UnderAttack(3, 7, false) && !board.UnderAttack(4, 7, false))
			{
				state = 11;
				current = new BoardData.Castling(true, true);
				return true;
			}
			if (resume <= 11 && board.wrro && board.cls[6, 7] == -1 && board.cls[5, 7] == -1 && !board.UnderAttack(6, 7, false) && !board.UnderAttack(5, 7, false) && !board.UnderAttack(4, 7, false))
			{
				state = 12;
				current = new BoardData.Castling(true, false);
				return true;
			}
			return false;
		}

		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				KingMoves copy = new KingMoves();
				copy.x = x;
				copy.y = y;
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}

	public class LegalMoves :
		IEnumerable<BoardData.Move>,
		IEnumerable,
		IEnumerator<BoardData.Move>,
		IDisposable,
		IEnumerator
	{
		/// <summary>
		/// Its white_move decides which side's pieces are scanned. It must be set before the first
		/// MoveNext.
		/// </summary>
		public BoardData.Board board;

		private int column;
		private int row;
		/// <summary>
		/// Candidate moves of the square being scanned and their enumerator, kept between calls so
		/// a resumed call continues inside the same list.
		/// </summary>
		private IEnumerable<BoardData.Move> moves;
		private IEnumerator<BoardData.Move> enumerator;
		/// <summary>
		/// 0 before the first call, 1 after any yielded move.
		/// </summary>
		private int state;
		private BoardData.Move current;

		public BoardData.Move Current
		{
			get
			{
				return current;
			}
		}

		object IEnumerator.Current
		{
			get
			{
				return current;
			}
		}

		public LegalMoves()
		{
			Initialize();
		}

		public void Initialize()
		{
		}

		public void Reset()
		{
		}

		public bool MoveNext()
		{
			// On resume, column, row and the enumerator keep their values, so the loops re-enter
			// at the same square.
			bool resuming = state != 0;
			if (!resuming)
			{
				column = 0;
			}
			for (; column <= 7; column++)
			{
				if (!resuming)
				{
					row = 0;
				}
				for (; row <= 7; row++)
				{
					if (!resuming)
					{
						// Skips empty squares and pieces whose colour differs from the side to
						// move.
						if (board.cls[column, row] == -1 || board.IsWhite((sbyte)column, (sbyte)row) != board.white_move)
						{
							continue;
						}
						moves = board.GetAllMoves((sbyte)column, (sbyte)row);
						enumerator = moves.GetEnumerator();
					}
					// Cleared after the first pass, so every later square resets row and fetches
					// its own enumerator.
					resuming = false;
					while (enumerator.MoveNext())
					{
						BoardData.Move move = enumerator.Current;
						// Each candidate is applied to a fresh copy, so the scanned board is not
						// changed by the test.
						BoardData.Board copy = board.Copy();
						move.UseOn(copy, false);
						// The side is read from the original board, not the copy, and the move is
						// kept only if that side's king is not attacked afterward.
						if (!(board.white_move ? copy.WKingUnderAttack() : copy.BKingUnderAttack()))
						{
							current = move;
							state = 1;
							return true;
						}
					}
				}
			}
			// Reached once square (7,7) has no moves left.
			return false;
		}

		public IEnumerator<BoardData.Move> GetEnumerator()
		{
			IEnumerator<BoardData.Move> result;
			if (state == 0)
			{
				result = this;
			}
			else
			{
				// A restarted scan needs only the board; column and row start again from 0.
				LegalMoves copy = new LegalMoves();
				copy.board = board;
				result = copy;
			}
			return result;
		}

		IEnumerator IEnumerable.GetEnumerator()
		{
			return GetEnumerator();
		}

		public void Dispose()
		{
		}
	}
}
