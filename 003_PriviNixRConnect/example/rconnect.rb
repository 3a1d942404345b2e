# The Ruby side of RubyConnector's protocol. Messages arrive on stdin framed as 0x02 ... 0x05:
#   msg_input:<code>      stores the code and answers reply_input_received:
#   msg_eval:             evaluates the stored code
#   msg_inputeval:<code>  stores and evaluates the code
#   msg_throw_error:      answers reply_error:
#   msg_quitruby:         exits
# An evaluation answers reply_output:class|length|data|object_id, an exception reply_error:,
# anything else reply_unknown:. Replies are framed the same way on stdout.
STDIN.binmode
STDOUT.binmode
STDOUT.sync = true

def reply(type, text)
  STDOUT.write("\x02#{type}#{text}\x05")
end

def evaluate(code, context)
  value = eval(code, context)
  data = value.inspect
  reply('reply_output:', "#{value.class}|#{data.length}|#{data}|#{value.object_id}")
rescue Exception => e
  reply('reply_error:', "#{e.class}: #{e.message}")
end

context = binding
stored = ''
while STDIN.gets("\x02")
  message = STDIN.gets("\x05")
  break if message.nil?
  message = message.chomp("\x05")
  case message
  when /\Amsg_input:(.*)\z/m
    stored = $1
    reply('reply_input_received:', stored)
  when /\Amsg_eval:/
    evaluate(stored, context)
  when /\Amsg_inputeval:(.*)\z/m
    stored = $1
    evaluate(stored, context)
  when /\Amsg_throw_error:/
    reply('reply_error:', 'error thrown on request')
  when /\Amsg_quitruby:/
    break
  else
    reply('reply_unknown:', message)
  end
end
